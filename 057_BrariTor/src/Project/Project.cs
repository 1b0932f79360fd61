using System;
using System.ComponentModel;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using SellaVia;
using SellaVia.Data;

namespace BrariTor.Project
{
    /// <summary>
    /// Represents a project with setting properties for calculation.
    /// </summary>
    [Serializable]
    [XmlRoot("Project")]
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class Project : StructureProject, IProject, ICloneable
    {
        /// <summary>Gets the concrete plant changed arguments.</summary>
        /// <value>The concrete plant changed arguments.</value>
        [Obsolete("-> Company")]
        private static readonly PropertyChangedEventArgs m_concretePlantArgs = EventExtensions.CreatePropertyChangedArgs<IProject>(p => p.ConcretePlant);
        /// <summary>Gets the company changed arguments.</summary>
        /// <value>The company changed arguments.</value>
        private static readonly PropertyChangedEventArgs m_companyArgs = EventExtensions.CreatePropertyChangedArgs<IProject>(p => p.Company);
        /// <summary>Gets the operator changed arguments.</summary>
        /// <value>The operator changed arguments.</value>
        private static readonly PropertyChangedEventArgs m_operatorArgs = EventExtensions.CreatePropertyChangedArgs<IProject>(p => p.Operator);
        /// <summary>Gets the building project changed arguments.</summary>
        /// <value>The building project changed arguments.</value>
        private static readonly PropertyChangedEventArgs m_buildingProjectArgs = EventExtensions.CreatePropertyChangedArgs<IProject>(p => p.BuildingProject);
        /// <summary>Gets the plan number changed arguments.</summary>
        /// <value>The plan number changed arguments.</value>
        private static readonly PropertyChangedEventArgs m_planNumberArgs = EventExtensions.CreatePropertyChangedArgs<IProject>(p => p.PlanNumber);
        /// <summary>Gets the floor changed arguments.</summary>
        /// <value>The floor changed arguments.</value>
        private static readonly PropertyChangedEventArgs m_floorArgs = EventExtensions.CreatePropertyChangedArgs<IProject>(p => p.Floor);

        #region Fields

        /// <summary>
        /// Defines the company instance.
        /// </summary>
        private Company m_company;

        /// <summary>
        /// Occurs when a property value changes.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Defines the kind of concrete plant.
        /// </summary>
        [Obsolete("-> Company")]
        private string m_concretePlant = string.Empty;

        /// <summary>
        /// Defines the name of the operator.
        /// </summary>
        private string m_operator = string.Empty;

        /// <summary>
        /// Defines the kind of building project.
        /// </summary>
        private string m_buildingProject = string.Empty;

        /// <summary>
        /// Defines the plan number.
        /// </summary>
        private string m_planNumber = string.Empty;

        /// <summary>
        /// Defines the floor.
        /// </summary>
        private string m_floor = string.Empty;

        #endregion

        #region Construction

        /// <summary>
        /// Initializes a new instance of the <see cref="Project"/>
        /// class with default value.
        /// </summary>
        public Project()
        {
            //// create new submodels
            this.m_company = new Company();
        }

        #endregion

        #region IModel

        /// <summary>
        /// Gets or sets the PrNr.
        /// </summary>
        /// <value>
        /// The PrNr.
        /// </value>
        [XmlIgnore]
        public string PrNr
        {
            // Passes straight through to the base member; XmlIgnore keeps it out of the XML
            // written by GetXMLValues.
            get
            { return base.PrNr; }
            set
            { base.PrNr = value; }
        }

        /// <summary>
        /// Gets or sets the kind of concrete plant.
        /// </summary>
        /// <value>
        /// The kind of concrete plant.
        /// </value>
        [Obsolete("-> Company")]
        public string ConcretePlant
        {
            get
            { return m_concretePlant; }
            set
            {

                // Ordinal comparison; only a real change raises the event. The value is still
                // cloned and copied from a buffer.
                if (!string.Equals(m_concretePlant, value))
                {
                    m_concretePlant = value;
                    this.firePropertyChangedEvent(m_concretePlantArgs);
                }
            }
        }

        #endregion

        #region IProject

        /// <summary>
        /// Gets the company.
        /// </summary>
        /// <value>
        /// The company.
        /// </value>
        ICompany IProject.Company
        {
            // Returns the held instance itself, so callers of the interface edit this project's
            // company.
            get
            { return m_company; }
        }

        /// <summary>
        /// Gets or sets the name of the operator.
        /// </summary>
        /// <value>
        /// The name of the operator.
        /// </value>
        public string Operator
        {
            get
            { return m_operator; }
            set
            {

                // Null and empty count as different values, so switching between them raises the
                // event.
                if (!string.Equals(m_operator, value))
                {
                    m_operator = value;
                    this.firePropertyChangedEvent(m_operatorArgs);
                }
            }
        }

        /// <summary>
        /// Gets or sets the kind of building project.
        /// </summary>
        /// <value>
        /// The kind of building project.
        /// </value>
        public string BuildingProject
        {
            get
            { return m_buildingProject; }
            set
            {

                if (!string.Equals(m_buildingProject, value))
                {
                    m_buildingProject = value;
                    this.firePropertyChangedEvent(m_buildingProjectArgs);
                }
            }
        }

        /// <summary>
        /// Gets or sets the plan number.
        /// </summary>
        /// <value>
        /// The plan number.
        /// </value>
        public string PlanNumber
        {
            get
            { return m_planNumber; }
            set
            {

                if (!string.Equals(m_planNumber, value))
                {
                    m_planNumber = value;
                    this.firePropertyChangedEvent(m_planNumberArgs);
                }
            }
        }

        /// <summary>
        /// Gets or sets the floor.
        /// </summary>
        /// <value>
        /// The floor.
        /// </value>
        public string Floor
        {
            get
            { return m_floor; }
            set
            {

                if (!string.Equals(m_floor, value))
                {
                    m_floor = value;
                    this.firePropertyChangedEvent(m_floorArgs);
                }
            }
        }

        #endregion

        /// <summary>
        /// Gets or sets the company.
        /// </summary>
        /// <value>
        /// The company.
        /// </value>
        public Company Company
        {
            get
            { return m_company; }
            set
            {

                // Assigning the instance already held raises no event; null is accepted.
                if (m_company != value)
                {
                    m_company = value;
                    this.firePropertyChangedEvent(m_companyArgs);
                }
            }
        }

        #region ICloneable

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>
        /// A new object that is a copy of this instance.
        /// </returns>
        object ICloneable.Clone()
        {
            // Returns the typed deep copy from Clone.
            return this.Clone();
        }

        #endregion

        #region IDataXMLValue

        /// <summary>
        /// Gets the XML values.
        /// </summary>
        /// <returns>XML representation as a string.</returns>
        public override string GetXMLValues()
        {
            StringBuilder xmlBuilder = new StringBuilder();

            // An empty namespace entry keeps the xsi and xsd declarations off the root element.
            XmlSerializerNamespaces xmlNamespaces = new XmlSerializerNamespaces(new[] { XmlQualifiedName.Empty });
            XmlWriterSettings xmlSettings = new XmlWriterSettings()
            {
                // Indent XML with blank.
                Indent = true,
                // Omit XML declaration in format of Microsoft XML 1.0:
                // "<?xml version="1.0" encoding="utf-16"?>"
                OmitXmlDeclaration = true
            };

            // Writes the whole object under the "Project" root; properties marked XmlIgnore, such
            // as PrNr, are not written.
            return XmlSerializer<Project>.Serialize(this, xmlNamespaces, xmlSettings);
        }

        /// <summary>
        /// Sets the XML values.
        /// </summary>
        /// <param name="xmlNode">The XML node.</param>
        public override void SetXMLValues(XmlNode xmlNode)
        {
            // A null node leaves the project unchanged.
            if (xmlNode != null)
            {
                // Reads into a separate buffer and copies values over, so this instance keeps its
                // identity and its listeners get an event for each field that actually changes.
                SetValuesFromBuffer(XmlSerializer<Project>.Deserialize(xmlNode.OuterXml));
            }
        }

        #endregion

        /// <summary>
        /// Clones this instance by deep copying.
        /// </summary>
        /// <returns>A new, deep copied project.</returns>
        public Project Clone()
        {
            // Properties are set before anyone can subscribe, so the copy raises no events. The
            // company is cloned so the copy does not share it; PrNr and other base state are not
            // copied.
            Project project = new Project()
            {
                BuildingProject = this.BuildingProject,
                Company = this.Company.Clone(),
                ConcretePlant = this.ConcretePlant,
                Floor = this.Floor,
                Operator = this.Operator,
                PlanNumber = this.PlanNumber
            };

            return project;
        }

        /// <summary>
        /// Sets this instance from the values of the buffer.
        /// </summary>
        /// <param name="project">The project of the buffer.</param>
        /// <exception cref="System.ArgumentNullException">project</exception>
        private void SetValuesFromBuffer(Project project)
        {
            // Throws ArgumentNullException for a null buffer before any value is copied.
            GenericHelperMethods.ThrowIfNull(project, "project");
            this.BuildingProject = project.BuildingProject;
            // The buffer's company is taken over without cloning; the buffer built in SetXMLValues
            // is not used after this call.
            this.Company = project.Company;
            this.ConcretePlant = project.ConcretePlant;
            this.Floor = project.Floor;
            this.Operator = project.Operator;
            this.PlanNumber = project.PlanNumber;
        }

        /// <summary>
        /// Fires <see cref="IModel.PropertyChanged" />.
        /// </summary>
        /// <param name="args">The data containing <see cref="PropertyChangedEventArgs" />.</param>
        private void firePropertyChangedEvent(PropertyChangedEventArgs args)
        {
            // Copying to a local keeps a handler removed between the check and the call from
            // causing a null call.
            PropertyChangedEventHandler handler = this.PropertyChanged;

            if (handler != null)
            {
                handler(this, args);
            }
        }
    }
}
