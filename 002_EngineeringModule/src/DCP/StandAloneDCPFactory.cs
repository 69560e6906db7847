/*
 * Creates Store tests and layer sets and sets their names; every test it creates is also appended
 * to the public Tests list, while layer sets are only returned.
 */
using System.Collections.Generic;
using EngineeringModule.DCP.Store;

namespace EngineeringModule.DCP
{
    public class StandAloneDCPFactory : ICreateTestsAndLayerSets
    {
        public List<IAmADCPTest> Tests = new List<IAmADCPTest>();

        public IAmADCPTest CreateTest(string Name)
        {
            IAmADCPTest t = new Test();
            t.Name = Name;
            Tests.Add(t);

            return t;
        }

        public IAmADCPLayerSet CreateLayerSet(string Name)
        {
            IAmADCPLayerSet ls = new LayerSet();
            ls.Name = Name;
            return ls;
        }
    }
}
