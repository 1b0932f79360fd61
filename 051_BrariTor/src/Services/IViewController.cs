/*
 * Application-wide view controller adding a model slot and three commands; the load and save
 * commands take a string, the new-model command an object.
 */
using System;
using SellaVia.Common;
using System.ComponentModel;

namespace BrariTor.Services
{
    /// <summary>
    /// ViewController für gesamte Anwendung (z.B. für Einstellungen Ansichten)
    /// </summary>
    public interface IViewController : SellaVia.Common.IViewController, IService, INotifyPropertyChanged
    {
        /// <summary>
        /// Obsolete applies to the whole property, so both getter and setter use produce the
        /// warning.
        /// </summary>
        [Obsolete("Get ist veraltet, diese Warnung kann bei Set ignoriert werden.")]
        IModel Model { get; set; }
        AbstractCommand<string> LoadModelCommand { get; }
        AbstractCommand<string> SaveModelCommand { get; }
        AbstractCommand<object> NewModelCommand { get; }
    }
}
