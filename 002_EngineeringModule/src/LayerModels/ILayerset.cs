/*
 * A named, editable list of layers of one type.
 */
using System.Collections.Generic;
using EngineeringModule.LayerModels;

namespace EngineeringModule.LayerModels
{
    /// <summary>
    /// Here LayerType is the type parameter, which hides the LayerType that ILayer uses.
    /// </summary>
    public interface ILayerset<LayerType> where LayerType : ILayer
    {
        IList<LayerType> Layers { get; }
        LayerType AddNewLayer();
        void RemoveLayer(LayerType Layer);
        string Name { get; set; }
        void ClearLayers();
    }
}
