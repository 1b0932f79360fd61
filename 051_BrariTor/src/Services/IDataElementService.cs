using SellaVia.Common;
using SellaVia.Data;
using System.Runtime.Serialization;
using BrariTor.Project;

namespace BrariTor.Services
{
    /// <summary>
    /// Main interface for the structure element data service.
    /// </summary>
    /// <seealso cref="SellaVia.Services.IDataElementService" />
    /// <seealso cref="SellaVia.Common.IService" />
    /// <seealso cref="SellaVia.Data.IDataSelectedElementHandling" />
    /// <seealso cref="System.Runtime.Serialization.ISerializable" />
    public interface IDataElementService : SellaVia.Services.IDataElementService, IService, IDataSelectedElementHandling, ISerializable
    {
        /// <summary>
        /// This swaps one element for another in place, rather than removing and then adding it.
        /// </summary>
        void ReplaceDataElement(StructureElement oldElement, StructureElement newElement);
        void CopyDataElement();

        /// <summary>
        /// Adds the element of the given model.
        /// </summary>
        /// <param name="model">The model to be added.</param>
        /// <param name="doSelect">if set to <c>true</c> [do select].</param>
        void Add(IModel model, bool doSelect = true);

        /// <summary>
        /// Adds the given element and selects it.
        /// </summary>
        /// <param name="element">The element to be added.</param>
        void Add(StructureElement element);

        /// <summary>
        /// Adds the given element.
        /// </summary>
        /// <param name="element">The element to be added.</param>
        /// <param name="doSelect">if set to <c>true</c> the element is also selected.</param>
        void Add(StructureElement element, bool doSelect);

        /// <summary>
        /// Contains the given element.
        /// </summary>
        /// <param name="element">The element to be checked.</param>
        /// <returns><c>true</c> if contained, otherwise <c>false</c>.</returns>
        bool Constains(DataElement element);
        /// <summary>
        /// Returns the structure element that owns the given data element.
        /// </summary>
        StructureElement GetCurrentComponentElement(DataElement element);

        /// <summary>
        /// Gets the currently selected project.
        /// </summary>
        IProject Project { get; }
    }
}
