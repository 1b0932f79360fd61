/*
 * Models a straight lattice girder as a base point, a direction and a length, plus two lists of
 * reinforcement points (AsValue) generated by a subclass. One list follows the girder's
 * IsIncludingDiagonals setting, and the other is built with that flag forced to true. Both lists
 * are rebuilt when the length changes or the girder is shortened. RotateAt and Transform move them
 * together with the girder, so points and geometry stay in step. Clone makes a deep copy through a
 * DataContract round trip, and GetXMLValues writes the attributes that
 * LatticeGirderFactory.CreateFromXML reads back.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Pririra.Contracts;
using SellaVia.Math;
using SellaVia.Data;
using System.Xml;
using System.Xml.Linq;
using System.Drawing.Drawing2D;
using Pririra.Calculation.Contracts.Extensions;
using ProFi.Contracts;

namespace Pririra.Calculation.Contracts
{
    [Serializable()]
    public abstract class LatticeGirderBase : ILatticeGirder
    {
        /// <summary>
        /// Points for the girder's own IsIncludingDiagonals setting. This is null whenever the
        /// subclass's CreateAsValues returns null.
        /// </summary>
        List<AsValue> asValues = null;
        List<AsValue> bondProofAsValues = null;
        /// <summary>
        /// Shared by every instance and publicly writable. It seeds MinLength in the public
        /// constructor and is the lower bound in Shorten and Name, so changing it affects all
        /// girders at once.
        /// </summary>
        public static double minGirderLength = 400;
        double length;

        /// <summary>
        /// Leaves all geometry unset and only sets dsD to 9. The public constructor below does not
        /// set dsD at all.
        /// </summary>
        protected LatticeGirderBase()
        {
            dsD = 9;
        }

        /// <summary>
        /// BasePoint, Direction, Height and IsIncludingDiagonals are assigned before the lists are
        /// built, because the subclass reads them. The length is written to the field rather than
        /// the property, so the lists are built once, after Height is set, instead of by the Length
        /// setter.
        /// </summary>
        public LatticeGirderBase(Vector2D basePoint, Vector2D direction, double length, double height, double upperLoopOfDiagonals, bool isIncludingDiagonals)
        {
            this.BasePoint = basePoint;
            this.Direction = direction;
            this.length = length;
            this.Height = height;
            this.UpperLoopOfDiagonals = upperLoopOfDiagonals;
            this.IsIncludingDiagonals = isIncludingDiagonals;
            this.MinLength = minGirderLength;
            this.IsShorten = false;
            this.IsInZoneC = false;
            asValues = this.CreateAsValues();
            bondProofAsValues = this.CreateAsValues(true);
            IsShortenCentrally = false;
            IsFrontOfColumn = false;
            HasBeenShortened = false;
            IsOutermostGirder = false;
        }

        public string Name
        {
            get
            {
                // Example: Height 200, UpperLoopOfDiagonals 50 and Length 300 give "FDB 20 / 5 -
                // 40". The length part never drops below minGirderLength, so 300 is raised to 400,
                // which shows as 40.
                return string.Format("FDB {0:0} / {1:0} - {2}", (Height / 10.0), (UpperLoopOfDiagonals / 10.0), Math.Max(minGirderLength, Length) / 10.0);
            }
        }

        public ELatticeGirderType LatticeGirderType {get; protected set;}

        public List<AsValue> AsValues
        {
            get
            {
                return asValues;
            }

            protected set
            {
                asValues = value;
            }
        }

        public List<AsValue> BondProofAsValues
        {
            get
            {
                return bondProofAsValues;
            }

            protected set
            {
                bondProofAsValues = value;
            }
        }

        public Vector2D BasePoint { get; set; }
        public Vector2D Direction { get; set; }
        public double Length 
        { 
            get
            {
                return length;
            }
            // Any new length rebuilds both point lists, so the points never reflect an old length.
            // Shorten writes the field directly and rebuilds the lists itself.
            set
            {
                length = value;
                asValues = CreateAsValues();
                bondProofAsValues = CreateAsValues(true);
            }
        }

        /// <summary>
        /// The setters of Height, BasePoint, Direction and the flags do not rebuild the point
        /// lists. Only Length and Shorten do.
        /// </summary>
        public double Height { get; set; }
        public double UpperLoopOfDiagonals { get; set; }
        public bool IsIncludingDiagonals { get; set; }
        public bool IsInZoneC { get; set; }
        public bool HasBeenShortened { get; set; }
        public bool IsShortenCentrally { get; set; }
        public bool IsFrontOfColumn { get; set; }
        public double MinLength { get; set; }
        public bool IsShorten { get; private set; } 
        public double dsD { get; set;}
        public bool IsOutermostGirder { get; set; }

        /// <summary>
        /// Returns the shared static minimum, not this instance's MinLength.
        /// </summary>
        public double MinGriderLength
        {
            get
            {
                return minGirderLength;
            }
        }

        /// <summary>
        /// Creates the asvalues as reinforcement.
        /// </summary>
        /// <returns></returns>
        protected abstract List<AsValue> CreateAsValues();
        protected abstract List<AsValue> CreateAsValues(bool isIncludingDiagonals);

        /// <summary>
        /// Shortens this instance to a minimum lenght of 40 cm or input.
        /// </summary>
        public virtual void Shorten()
        {
            var l = this.Length;
            // The new length is the larger of the shared minimum and this girder's MinLength; for
            // example, 400 and 600 give 600.
            length = Math.Max(minGirderLength, MinLength);
            // Central shortening ignores MinLength and uses only the shared minimum, then slides
            // the base point along the girder. Girders in zone C keep the plain result above.
            if (IsShortenCentrally && !IsInZoneC)
            {
                length = minGirderLength;
                double diff = 0;
                if (Math.Abs(Direction.X) > Math.Abs(Direction.Y))
                    diff = BasePoint.X * Direction.X + 100;
                else
                    diff = BasePoint.Y * Direction.Y + 100;
                // The base point's coordinate on the dominant axis, plus 100, is rounded to a
                // multiple of 200 and negated. Example: with Direction (1, 0) and BasePoint.X 350,
                // diff is 450, and 450 / 200 = 2.25 rounds to 2. Diff then becomes -400, and the
                // base point moves to X -50.
                diff = -SellaVia.Math.MathPlus.Round(diff / 200) * 200;
                Vector2D v = new Vector2D(Direction);
                v.Normalize();
                v *= diff;
                BasePoint += v;
            }
            // Rebuilt here because the length field was written directly, which bypasses the
            // Length setter.
            asValues = this.CreateAsValues();
            bondProofAsValues = this.CreateAsValues(true);
            IsShorten = true;
            HasBeenShortened = true;
        }

        /// <summary>
        /// Rotates the specified rotationangle at Vector2D(0, 0).
        /// </summary>
        /// <param name="rotationangle">The rotationangle.</param>
        public void Rotate(double rotationangle)
        {
            RotateAt(rotationangle, new Vector2D());
        }

        /// <summary>
        /// Rotates the specified rotationangle at rotationPoint.
        /// </summary>
        /// <param name="rotationangle">The rotationangle.</param>
        /// <param name="rotationPoint">The rotationPoint.</param>
        public void RotateAt(double rotationangle, Vector2D rotationPoint)
        {
            // The base point and every reinforcement point rotate about the same centre, while the
            // direction only rotates, because it is not a position. Results are rounded to 10
            // decimals, so tiny residues such as 1e-17 become 0.
            this.BasePoint.RotateAt(rotationangle, rotationPoint);
            this.BasePoint.X = Math.Round(this.BasePoint.X, 10);
            this.BasePoint.Y = Math.Round(this.BasePoint.Y, 10);
            this.Direction.Rotate(rotationangle);
            this.Direction.X = Math.Round(this.Direction.X, 10);
            this.Direction.Y = Math.Round(this.Direction.Y, 10);
            foreach (AsValue a in AsValues)
            {
                a.RotateAt(rotationangle, rotationPoint);
                a.X = Math.Round(a.X, 10);
                a.Y = Math.Round(a.Y, 10);
            }
            foreach (AsValue a in BondProofAsValues)
            {
                a.RotateAt(rotationangle, rotationPoint);
                a.X = Math.Round(a.X, 10);
                a.Y = Math.Round(a.Y, 10);
            }
        }

        /// <summary>
        /// Deep copy: writes this object to a memory stream with DataContractSerializer and reads
        /// it back. The cast to T throws InvalidCastException if T does not fit the runtime type.
        /// </summary>
        public T Clone<T>()
        {
            System.IO.MemoryStream stream = new System.IO.MemoryStream();
            // Arguments: the runtime type as root, AsValue as a known type for the list items, no
            // item limit, extension data kept, and object references preserved, so vectors shared
            // in the original stay shared in the copy.
            System.Runtime.Serialization.DataContractSerializer serializer = new System.Runtime.Serialization.DataContractSerializer(GetType(), new Type[] { typeof(AsValue) }, int.MaxValue, false, true, null);

            serializer.WriteObject(stream, this);
            stream.Seek(0, System.IO.SeekOrigin.Begin);

            T returnObject = (T)serializer.ReadObject(stream);
            stream.Close();

            return returnObject;
        }

        /// <summary>
        /// Unlike RotateAt, these results are rounded to 4 decimals.
        /// </summary>
        public void Transform(Matrix matrix)
        {
            BasePoint.Transform(matrix);
            this.BasePoint.X = Math.Round(this.BasePoint.X, 4);
            this.BasePoint.Y = Math.Round(this.BasePoint.Y, 4);
            // The direction is renormalized because the matrix may scale it. The translation part
            // of the matrix is taken off again, so the direction is not shifted like a point.
            Vector2D origin = new Vector2D();
            origin.Transform(matrix);
            Direction.Transform(matrix);
            Direction.X -= origin.X;
            Direction.Y -= origin.Y;
            Direction.Normalize();
            this.Direction.X = Math.Round(this.Direction.X, 4);
            this.Direction.Y = Math.Round(this.Direction.Y, 4);
            // Reinforcement points are moved as full positions, including the matrix translation,
            // so they stay attached to the moved base point.
            foreach (AsValue a in AsValues)
            {
                a.Transform(matrix);
                a.X = Math.Round(a.X, 4);
                a.Y = Math.Round(a.Y, 4);
            }
            foreach (AsValue a in BondProofAsValues)
            {
                a.Transform(matrix);
                a.X = Math.Round(a.X, 4);
                a.Y = Math.Round(a.Y, 4);
            }
        }

        #region IDataXMLValues Members

        public string GetXMLValues()
        {
            // Numbers use the format "0.###", which gives at most three decimals under the current
            // culture. CreateFromXML reads back Length, Height, UpperLoopOfDiagonals,
            // IsIncludingDiagonals, BasePoint and Direction; the Name attribute is not read there.
            XElement myElement = new XElement("LatticeGirder",
                                    new XAttribute("Name", Name),
                                    new XAttribute("Length", this.Length.ToString("0.###")),
                                    new XAttribute("Height", this.Height.ToString("0.###")),
                                    new XAttribute("UpperLoopOfDiagonals", this.UpperLoopOfDiagonals.ToString("0.###")),
                                    new XAttribute("IsIncludingDiagonals", this.IsIncludingDiagonals.ToString()),
                                    new XElement("BasePoint", new XAttribute("x", this.BasePoint.X.ToString("0.###")), new XAttribute("y", this.BasePoint.Y.ToString("0.###"))),
                                    new XElement("Direction", new XAttribute("x", this.Direction.X.ToString("0.###")), new XAttribute("y", this.Direction.Y.ToString("0.###"))));
            return myElement.ToString();
        }

        public void SetXMLValues(XmlNode xmlNode)
        {

        }
        #endregion
    }
}
