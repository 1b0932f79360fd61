/*
 * Holds the outcome of one analysis, set once through the constructor: file name, XML and root
 * flags, and the detected version.
 */
using System;

using BrariTor.IO.Contracts;

namespace BrariTor.IO.ProjectFile
{
  internal sealed class AnalyzerResult : IAnalyzerResult
  {
    public AnalyzerResult(string fileName, bool isXml, bool hasDocumentRoot, Version version)
    {
      this.FileName = fileName;
      this.IsXml = isXml;
      this.HasDocumentRoot = hasDocumentRoot;
      this.Version = version;
    }

    public string FileName { get; }

    public bool IsXml { get; }

    public bool HasDocumentRoot { get; }

    public Version Version { get; }
  }
}
