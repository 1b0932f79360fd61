/*
 * Rebuilds a lattice girder from the XML element that LatticeGirderBase.GetXMLValues writes,
 * always as a LatticeGirderFDBII.
 */
using Pririra.Calculation.Contracts;
using SellaVia;
using SellaVia.Data;
using System.Xml;
using SellaVia.Math;

namespace Pririra.Contracts.Factories
{
    public class LatticeGirderFactory
    {
        public LatticeGirderFactory()
        { }

        public static ILatticeGirder CreateFromXML(XmlNode xmlNode)
        {
            // A missing Length or Height defaults to 0. That makes the new girder's CreateAsValues
            // return null, so the girder has no reinforcement points.
            double length = XML.GetAttributes(xmlNode, "Length", 0.0);
            double height = XML.GetAttributes(xmlNode, "Height", 0.0);
            // The default of 50 matches the fixed value used by the shorter LatticeGirderFDBII
            // constructor.
            double upperLoopOfDiagonals = XML.GetAttributes(xmlNode, "UpperLoopOfDiagonals", 50.0);
            bool isIncludingDiagonals = XML.GetAttributes(xmlNode, "IsIncludingDiagonals", false);
            XmlNode subNode = xmlNode.SelectSingleNode("BasePoint");
            Vector2D basePoint = new Vector2D();
            basePoint.X = XML.GetAttributes(subNode, "x", 0.0);
            basePoint.Y = XML.GetAttributes(subNode, "y", 0.0);
            subNode = xmlNode.SelectSingleNode("Direction");
            Vector2D direction = new Vector2D();
            direction.X = XML.GetAttributes(subNode, "x", 0.0);
            direction.Y = XML.GetAttributes(subNode, "y", 0.0);
            return new LatticeGirderFDBII(basePoint, direction, length, height, upperLoopOfDiagonals, isIncludingDiagonals);
        }
    }
}
