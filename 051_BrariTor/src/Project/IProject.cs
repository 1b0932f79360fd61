/*
 * Project header data with change notification: operator, building project, plan number and floor
 * as text, plus a company object.
 */
using System;
using System.ComponentModel;

namespace BrariTor.Project
{
    /// <summary>
    /// Schnittstellenbeschreibung für Projekte/Statiken
    /// </summary>
    public interface IProject : INotifyPropertyChanged
    {
        /// <summary>
        /// Marked obsolete in favour of the Company object below.
        /// </summary>
        [Obsolete("-> Company")]
        string ConcretePlant { get; set; }
        ICompany Company { get; }
        string Operator { get; set; }
        string BuildingProject { get; set; }
        string PlanNumber { get; set; }
        string Floor { get; set; }
    }
}
