/*
 * Checks that a file exists, loads it as XML, and reports whether it parsed, whether its root
 * element is DOCUMENT, and the version held in the BrariTor attribute of DOCUMENT/HEADER/Version.
 * A missing file throws before any parsing. Any later exception is printed to the console, and the
 * result keeps the flags reached so far.
 */
using System;
using System.IO;
using System.Xml;

using BrariTor.IO.Contracts;

namespace BrariTor.IO.ProjectFile
{
  public sealed class Analyzer : IAnalyzer
  {
    public Analyzer()
    {
    }

    /// <summary>
    /// The explicit interface member forwards to the internal overload, which returns the concrete
    /// result type.
    /// </summary>
    IAnalyzerResult IAnalyzer.Analyze(string fileName)
    {
      return this.Analyze(fileName);
    }

    internal AnalyzerResult Analyze(string fileName)
    {
      if (!File.Exists(fileName))
      {
        throw new FileNotFoundException();
      }

      var xmlDocument = new XmlDocument();
      var isXml = false;
      var hasDocumentRoot = false;
      // Stays 1.0 when the header, Version node or BrariTor attribute is absent, or when loading
      // or parsing fails.
      var version = new Version(1, 0);

      try
      {
        xmlDocument.Load(fileName);
        isXml = true;

        // Selected from the document node, so this matches only a root element named DOCUMENT, not
        // one nested deeper.
        var root = xmlDocument.SelectSingleNode("DOCUMENT");
        hasDocumentRoot = root != null;

        if (hasDocumentRoot)
        {
          var headerNode = root.SelectSingleNode("HEADER");

          if (headerNode != null)
          {
            var versionNode = headerNode.SelectSingleNode("Version");

            if (versionNode != null)
            {
              var attribute = versionNode.Attributes["BrariTor"];

              if (attribute != null)
              {
                // A malformed value such as "2" or "x.y" throws here. The catch then leaves isXml
                // and hasDocumentRoot true and the version at 1.0.
                version = new Version(attribute.Value);
              }
            }
          }
        }
      }
      catch (Exception ex)
      {
        Console.WriteLine(ex.Message);
      }

      return new AnalyzerResult(fileName: fileName, isXml: isXml, hasDocumentRoot: hasDocumentRoot, version: version);
    }
  }
}
