using System;
using System.ComponentModel;
using System.Linq;
using System.Runtime.Serialization;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;
using SellaVia;
using SellaVia.Data;
using SellaVia.Measurement;

namespace BrariTor.Project
{
    /// <summary>
    /// Represents a position with slab, lattice girder and load areas.
    /// </summary>
    [Serializable]
    [XmlRoot("BrariTor_CALCULATION")]
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public sealed class Position : StructurePosition, IPosition, ISerializable
    {
        /// <summary>Gets the name changed arguments.</summary>
        /// <value>The name changed arguments.</value>
        public static readonly PropertyChangedEventArgs m_nameArgs = EventExtensions.CreatePropertyChangedArgs<Position>(o => o.Name);
        /// <summary>Gets the slab changed arguments.</summary>
        /// <value>The slab changed arguments.</value>
        private static readonly PropertyChangedEventArgs m_slabArgs = EventExtensions.CreatePropertyChangedArgs<IPosition>(p => p.Slab);
        /// <summary>Gets the lattice girder changed arguments.</summary>
        /// <value>The lattice girder changed arguments.</value>
        private static readonly PropertyChangedEventArgs m_latticeGirderArgs = EventExtensions.CreatePropertyChangedArgs<IPosition>(p => p.LatticeGirder);
        /// <summary>Gets the load areas changed arguments.</summary>
        /// <value>The load areas changed arguments.</value>
        private static readonly PropertyChangedEventArgs m_loadAreasArgs = EventExtensions.CreatePropertyChangedArgs<IPosition>(p => p.LoadAreas);

        /// <summary>
        /// Specifies whether this model attached to its own <see cref="TextEvents.TextChanged"/>.
        /// </summary>
        private bool m_attachedToOwnTextEvent = false;

        /// <summary>
        /// Defines the kind of slab.
        /// </summary>
        private Slab m_slab;
        /// <summary>
        /// Defines the kind of lattice girder.
        /// </summary>
        private LatticeGirder m_latticeGirder;
        /// <summary>
        /// Defines the kind of load area.
        /// </summary>
        private LoadAreaCollection m_loadAreas;

        #region Construction

        /// <summary>
        /// Initializes a new instance of the <see cref="Position"/>
        /// class with default value.
        /// </summary>
        public Position()
            : base()
        {
            // Setting these through the properties raises nothing here, because no handler can be
            // subscribed while the constructor runs.
            Slab = new Slab();
            LatticeGirder = new LatticeGirder();
            LoadAreas = new LoadAreaCollection();
            // Subscribes last, after the name and parts are set, so the base text is watched from
            // this point on.
            this.attachTextChanged();
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Position"/>
        /// class with serialized data.
        /// </summary>
        /// <param name="information">The <see cref="SerializationInfo"/> that holds the serialized object data.</param>
        /// <param name="context">The <see cref="StreamingContext"/> that contains contextual information about the source or destination.</param>
        public Position(SerializationInfo information, StreamingContext context)
            : base()
        {
            // The keys read here must match those written in GetObjectData; a missing key makes
            // the read throw. Only these four values are restored, the rest comes from the base
            // default constructor.
            Name = information.GetString("Name");
            Slab = (Slab)information.GetValue("Slab", typeof(Slab));
            LatticeGirder = (LatticeGirder)information.GetValue("LatticeGirder", typeof(LatticeGirder));
            LoadAreas = (LoadAreaCollection)information.GetValue("LoadAreas", typeof(LoadAreaCollection));
            // The PropertyChanged field is not serialized, and the text subscription is not
            // carried over either, so it is set up again for the restored object.
            this.attachTextChanged();
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Position"/>
        /// class by deep copying an existing position.
        /// </summary>
        /// <param name="position">The existing position being copied.</param>
        /// <exception cref="System.ArgumentNullException">position</exception>
        public Position(Position position)
            : base()
        {
            // Throws ArgumentNullException for a null source before any member is read.
            GenericHelperMethods.ThrowIfNull(position, "position");
            Name = position.Name;
            // Each part is cloned so the copy and the source never share a slab, girder or load
            // area list. The source's parts must not be null.
            Slab = position.Slab.Clone();
            LatticeGirder = position.LatticeGirder.Clone();
            LoadAreas = position.LoadAreas.Clone();
            this.attachTextChanged();
        }

        /// <summary>
        /// Occurs when a property value changes.
        /// </summary>
        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;

        #endregion

        #region IModel

        /// <summary>
        /// Gets the name.
        /// </summary>
        /// <value>
        /// The name.
        /// </value>
        [XmlIgnore]
        public string Name
        {
            get
            { return base.Text; }
            set
            {

                // Ordinal comparison; null and empty count as different, and an equal value raises
                // no event.
                if (!string.Equals(base.Text, value))
                {
                    base.Text = value;
                    firePropertyChangedEvent(m_nameArgs);
                }
            }
        }

        #endregion

        /// <summary>
        /// Gets the kind of slab.
        /// </summary>
        /// <value>
        /// The kind of slab.
        /// </value>
        ISlab IPosition.Slab
        {
            // Hands out the same instance held in the field, so changes made through the interface
            // reach this position.
            get
            { return m_slab; }
        }

        /// <summary>
        /// Gets the kind of girder.
        /// </summary>
        /// <value>
        /// The kind of girder.
        /// </value>
        ILatticeGirder IPosition.LatticeGirder
        {
            get
            { return m_latticeGirder; }
        }

        /// <summary>
        /// Gets the load areas.
        /// </summary>
        /// <value>
        /// The load areas.
        /// </value>
        ILoadAreaCollection IPosition.LoadAreas
        {
            get
            { return m_loadAreas; }
        }

        /// <summary>
        /// Gets or sets the slab.
        /// </summary>
        /// <value>
        /// The slab.
        /// </value>
        public Slab Slab
        {
            get
            { return m_slab; }
            set
            {

                // Assigning the instance already held raises no event; null is accepted.
                if (m_slab != value)
                {
                    m_slab = value;
                    firePropertyChangedEvent(m_slabArgs);
                }
            }
        }

        /// <summary>
        /// Gets or sets the lattice girder.
        /// </summary>
        /// <value>
        /// The lattice girder.
        /// </value>
        public LatticeGirder LatticeGirder
        {
            get
            { return m_latticeGirder; }
            set
            {

                if (m_latticeGirder != value)
                {
                    m_latticeGirder = value;
                    firePropertyChangedEvent(m_latticeGirderArgs);
                }
            }
        }

        /// <summary>
        /// Gets or sets the load areas.
        /// </summary>
        /// <value>
        /// The load areas.
        /// </value>
        public LoadAreaCollection LoadAreas
        {
            get
            { return m_loadAreas; }
            set
            {

                if (m_loadAreas != value)
                {
                    m_loadAreas = value;
                    firePropertyChangedEvent(m_loadAreasArgs);
                }
            }
        }

        #region ISerializable

        /// <summary>
        /// Populates a <see cref="SerializationInfo"/> with the data needed to serialize the target object.
        /// </summary>
        /// <param name="info">The <see cref="SerializationInfo"/> to populate with data.</param>
        /// <param name="context">The destination (see <see cref="StreamingContext"/>) for this serialization.</param>
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
        {

            // These keys are the ones the serialization constructor reads back; renaming one here
            // breaks loading of saved data.
            info.AddValue("Name", Name);
            info.AddValue("Slab", Slab);
            info.AddValue("LatticeGirder", LatticeGirder);
            info.AddValue("LoadAreas", LoadAreas);
        }

        #endregion

        #region IDataXMLValue

        /// <summary>
        /// Gets the values from XML as string.
        /// </summary>
        /// <returns>XML representation as string.</returns>
        public override string GetXMLValues()
        {
            // Only the slab, girder and load areas are written, each fragment on its own line; the
            // name is not part of this text.
            StringBuilder xmlBuilder = new StringBuilder();

            // An empty namespace entry keeps the xsi and xsd declarations off each fragment's root
            // element.
            XmlSerializerNamespaces xmlNamespaces = new XmlSerializerNamespaces(new [] { XmlQualifiedName.Empty });
            XmlWriterSettings xmlSettings = new XmlWriterSettings()
            {
                // Indent XML with blank.
                Indent = true,
                // Omit XML declaration in format of Microsoft XML 1.0:
                // "<?xml version="1.0" encoding="utf-16"?>"
                OmitXmlDeclaration = true
            };

            // Each part is written by its own serializer, so each fragment carries the root
            // element of that part's type.
            xmlBuilder.AppendLine(XmlSerializer<Slab>.Serialize(Slab, xmlNamespaces, xmlSettings));
            xmlBuilder.AppendLine(XmlSerializer<LatticeGirder>.Serialize(LatticeGirder, xmlNamespaces, xmlSettings));
            xmlBuilder.AppendLine(XmlSerializer<LoadAreaCollection>.Serialize(LoadAreas, xmlNamespaces, xmlSettings));

            return xmlBuilder.ToString();
        }

        /// <summary>
        /// Sets the XML values.
        /// </summary>
        /// <param name="xmlNode">The XML node.</param>
        public override void SetXMLValues(XmlNode xmlNode)
        {
            //// Name.
            XmlNode name = xmlNode.SelectSingleNode("Text");

            // A missing "Text" node keeps the current name.
            if (name != null)
            {
                // Writes the base text directly, so the Name setter's comparison and event are
                // bypassed.
                base.Text = name.GetAttributes("value", base.Text);
            }

            //// Slab.
            XmlNode slab = xmlNode.SelectSingleNode("Slab");

            // Each part missing from the node keeps its current value, so a partial node only
            // replaces what it contains.
            if (slab != null)
            {
                // Replaces the slab with a new instance, which raises the slab change event.
                Slab = XmlSerializer<Slab>.Deserialize(slab.OuterXml);
            }

            //// LatticeGirder.
            XmlNode lattiveGirder = xmlNode.SelectSingleNode("LatticeGirder");

            if (lattiveGirder != null)
            {
                LatticeGirder = XmlSerializer<LatticeGirder>.Deserialize(lattiveGirder.OuterXml);
            }

            //// LoadAreas.
            XmlNode loadAreas = xmlNode.SelectSingleNode("LoadAreas");

            if (loadAreas != null)
            {
                LoadAreas = XmlSerializer<LoadAreaCollection>.Deserialize(loadAreas.OuterXml);
            }
        }

        #endregion

        /// <summary>
        /// Called when the text has changed.
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void OnTextChanged(object sender, EventArgs e)
        {
            // Forwards a change of the base text as a change of Name.
            this.firePropertyChangedEvent(m_nameArgs);
        }



        /// <summary>
        /// Attachs the text changed-event to this instance.
        /// </summary>
        private void attachTextChanged()
        {
            // With no TextEvent nothing is subscribed. The flag keeps repeated calls from adding
            // the handler twice.
            if (TextEvent != null && !this.m_attachedToOwnTextEvent)
            {
                TextEvent.TextChanged += new TextEvents.TextChangedHandler(this.OnTextChanged);
                this.m_attachedToOwnTextEvent = true;
            }
        }

        /// <summary>
        /// Fires the <see cref="IModel.PropertyChanged" /> event.
        /// </summary>
        /// <param name="args">The args.</param>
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
