/*
 * A form controller for climate data. It hands the pavement temperature calculation to the data
 * context and reports the form as read-only whenever the project prevents changes.
 */
using System;

using EngineeringModule;

using pc07.DS;
using pc07.UI.Common;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using pcToolsCore;

namespace obvoVan
{
    public class ClimateDataController : pcFormControllerBase<IDataContext>
    {
        public double CalculatePavementDesignTemperature(double DesignAirTemperature)
        {
            // The parameter is passed by ref as a local copy, so the caller's value is never
            // changed.
            return DataContext.CalculatePavementDesignTemperature(ref DesignAirTemperature);
        }
        
        #region States

        internal Boolean ClimateDataReadOnly
        {
            get { return this.Project.PreventChanges; }
        }
        #endregion
    }    

}
