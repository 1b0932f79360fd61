/*
 * Applies an XSLT stylesheet embedded in this assembly to an input XML file. The output file is
 * indented and has no XML declaration. The stylesheet is compiled again on every call.
 */
using System.IO;
using System.Xml;
using System.Xml.Xsl;

using BrariTor.IO.Contracts;

namespace BrariTor.IO.ProjectFile
{
  public sealed class SinglePositionToSellaViaLayoutTransformer : ITransformer
  {
    public SinglePositionToSellaViaLayoutTransformer()
    {
    }

    public void TransformFile(string inputFile, string outputFile)
    {
      // If no resource has this name, the stream is null and the load in Transform throws.
      using (var resourceStream = typeof(SinglePositionToSellaViaLayoutTransformer).Assembly.GetManifestResourceStream("BrariTor.IO.ProjectFile.SinglePosition.xslt"))
      using (var reader = XmlReader.Create(inputFile))
      {
        var settings = new XmlWriterSettings
        {
          Indent = true,
          OmitXmlDeclaration = true
        };

        using (var writer = XmlWriter.Create(outputFile, settings))
        {
          this.Transform(reader, resourceStream, writer);
          return;
        }
      }
    }

    private void Transform(XmlReader reader, Stream resourceStream, XmlWriter writer, XsltArgumentList arguments = null)
    {
      var transform = new XslCompiledTransform();
      transform.Load(XmlReader.Create(resourceStream));
      // When arguments is null, as it is from TransformFile, the stylesheet runs without
      // parameters.
      transform.Transform(reader, arguments, writer);
    }
  }
}
