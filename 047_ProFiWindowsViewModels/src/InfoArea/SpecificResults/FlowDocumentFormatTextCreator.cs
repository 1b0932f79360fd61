/*
 * Builds a WPF FlowDocument by appending XAML markup text to a StringBuilder and parsing it on
 * demand. The call order is InitFlowDocument to reset the buffer and open the root element, then
 * any Write, WriteLine, WriteFLine and WriteFTextBlock calls, then ExitFlowDocument to close the
 * root. After that, read FlowDocument or Blocks. Text and color arguments are inserted without
 * escaping, so callers pass literal text through ReplaceXAMLSigns first. Parse failures are
 * swallowed: FlowDocument then yields null and Blocks yields an empty array.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Documents;
using System.Windows.Markup;

namespace ProFi.Windows.ViewModels.InfoArea.SpecificResults
{
    internal class FlowDocumentFormatTextCreator
    {
        /// <summary>
        /// Colour name written into the Foreground attribute of a Span when WriteFLine is called
        /// without a colour.
        /// </summary>
        private const String DEFAULT_COLOR = "Black";

        /// <summary>
        /// Holds the accumulated XAML. Only InitFlowDocument clears it, so writes before that call
        /// stay in front of the root element.
        /// </summary>
        private StringBuilder sb = new StringBuilder();
        private String defaultColor = DEFAULT_COLOR;

        public FlowDocumentFormatTextCreator()
            : base()
        {
        }

        public FlowDocumentFormatTextCreator(String defaultColor)
            : this()
        {
            // Lets callers such as SpecificResultsBase choose the colour used for plain WriteFLine
            // lines, for example "Blue".
            this.defaultColor = defaultColor;
        }

        /// <summary>
        /// Gibt die Standardfarbe zurück oder setzt sie.
        /// </summary>
        public String DefaultColor
        {
            get { return defaultColor; }
            set { defaultColor = value; }
        }

        /// <summary>
        /// Gibt das FlowDocument zurück.
        /// </summary>
        public FlowDocument FlowDocument
        {
            get
            {
                // Each read parses the whole buffer again and returns a new document, so two reads
                // give two separate documents.
                FlowDocument flow = new FlowDocument();
                try
                {
                    // Every "\r\n" written by WriteLine becomes a LineBreak element before
                    // parsing; for example "a\r\nb" becomes "a<LineBreak/>b". Any exception from
                    // parsing or from the cast ends in the null return below.
                    flow = (FlowDocument)XamlReader.Parse(sb.ToString().Replace("\r\n", "<LineBreak/>"));
                    return flow;
                }
                catch (Exception)
                {
                }
                return null;
            }
        }

        /// <summary>
        /// Gibt die Blöcke des FlowDocuments zurück.
        /// </summary>
        public Block[] Blocks
        {
            get
            {
                // Copies the top-level blocks of a freshly parsed document into an array. The
                // blocks still have that document as their parent, so a caller must remove each
                // one from it before adding it to another document.
                try
                {
                    FlowDocument flow = FlowDocument;
                    if (flow != null)
                    {
                    if (flow.Blocks != null && flow.Blocks.Count > 0)
                    {
                        Block[] blocks = new Block[flow.Blocks.Count];
                        flow.Blocks.CopyTo(blocks, 0);
                        return blocks;
                    }
                    }
                }
                catch (Exception)
                {
                }
                // Reached when parsing failed or the document has no blocks, so callers can loop
                // without a null check.
                return new Block[0];
            }
        }
        #region Output

        /// <summary>
        /// Schreibt einen Zeilenumbruch.
        /// </summary>
        public void WriteLine()
        {
            WriteLine(String.Empty);
        }
        /// <summary>
        /// Schreibt eine Zeile.
        /// </summary>
        /// <param name="text"></param>
        public void WriteLine(String text)
        {
            // The line ending is turned into a LineBreak only when the buffer is parsed. This text
            // is not wrapped in a Paragraph.
            sb.Append(text);
            sb.Append("\r\n");
        }

        /// <summary>
        /// Schreibt ein Text.
        /// </summary>
        public void Write(String text)
        {
            // Appends raw markup or text unchanged; unescaped '<' or '&' in the text makes the
            // later parse fail.
            sb.Append(text);
        }

        /// <summary>
        /// Schreibt eine Zeile als Dokument.
        /// </summary>
        public void WriteFLine()
        {
            WriteFLine(String.Empty);
        }
        /// <summary>
        /// Schreibt eine Zeile als Dokument.
        /// </summary>
        /// <param name="text"></param>
        public void WriteFLine(String text)
        {
            WriteFLine(text, defaultColor, false);
        }

        /// <summary>
        /// Schreibt eine Zeile als Dokument.
        /// </summary>
        /// <param name="text"></param>
        public void WriteFLine(String text, String color, bool bold)
        {
            // Emits one Paragraph holding a coloured Span, with Bold nested inside the Span when
            // requested. The colour must be a value XAML accepts for Foreground, such as "Red".
            sb.Append("<Paragraph>");
            sb.Append(string.Format("<Span Foreground=\"{0}\">", color));
            if (bold == true)
                sb.Append("<Bold>");
            sb.Append(text);
            if (bold == true)
                sb.Append("</Bold>");
            sb.Append("</Span>");
            sb.Append("</Paragraph>");
        }

        /// <summary>
        /// Schreibt einen Text mit Überschrift als Dokument.
        /// </summary>
        public void WriteFTextBlock(String header, List<String> lines)
        {
            // Writes an underlined bold header, then each line, with every element followed by a
            // LineBreak.
            sb.Append("<Paragraph>");
            sb.Append("<Underline><Bold>");
            sb.Append(header);
            sb.Append("</Bold></Underline>");
            sb.Append("<LineBreak/>");
            if (lines != null)
            {
                foreach (String t in lines)
                {
                    sb.Append(t);
                    sb.Append("<LineBreak/>");
                }
            }
            // Drops the final "<LineBreak/>", which is exactly 12 characters. With null or empty
            // lines this removes the header's own break.
            sb.Remove(sb.Length - 12, 12);
            sb.Append("</Paragraph>");
        }

        /// <summary>
        /// Schreibt einen Text mit Überschrift als Dokument.
        /// </summary>
        public void WriteFTextBlock(String header, List<String> lines, List<int> coloredLines, String color)
        {
            // xml:space="preserve" keeps spaces in the lines, so column-aligned text keeps its
            // layout.
            sb.Append("<Paragraph xml:space=\"preserve\">");
            sb.Append("<Underline><Bold>");
            sb.Append(header);
            sb.Append("</Bold></Underline>");
            sb.Append("<LineBreak/>");
            if (lines != null)
            {
                foreach (String t in lines)
                {
                    // coloredLines holds zero-based indexes into lines and must not be null when
                    // lines has entries. IndexOf finds the first match, so duplicate strings are
                    // all treated like their first occurrence.
                    if (coloredLines.Contains(lines.IndexOf(t)))
                        sb.Append(string.Format("<Span Foreground=\"{0}\"><Bold>", color));
                    sb.Append(t);
                    if (coloredLines.Contains(lines.IndexOf(t)))
                        sb.Append("</Bold></Span>");
                    sb.Append("<LineBreak/>");
                }
            }
            // Same 12-character trim of the trailing LineBreak as in the overload above.
            sb.Remove(sb.Length - 12, 12);
            sb.Append("</Paragraph>");
        }

        /// <summary>
        /// Initialisiert ein FlowDocument.
        /// </summary>
        public void InitFlowDocument()
        {
            // Setting Length to 0 discards earlier output so one instance can build several
            // documents. The root declares the WPF presentation namespace so XamlReader can
            // resolve Paragraph, Span and the other elements.
            sb.Length = 0;
            sb.Append("<FlowDocument PagePadding=\"10\" xmlns=\"http://schemas.microsoft.com/winfx/2006/xaml/presentation\"  FontFamily=\"Arial\" FontSize=\"12\">");
        }
        /// <summary>
        /// Schliesst ein FlowDocument ab.
        /// </summary>
        public void ExitFlowDocument()
        {
            // Without this closing tag the markup is not well formed, parsing throws, and
            // FlowDocument returns null.
            sb.Append("</FlowDocument>");
        }

        public String ReplaceXAMLSigns(String line)
        {
            // '&' is replaced first so the ampersands of the entities added by the later
            // replacements are not escaped a second time. For example, "a<b" becomes "a&lt;b" and
            // not "a&amp;lt;b".
            line = line.Replace("&", SymbolCodes.And);
            line = line.Replace("<", SymbolCodes.LessThan);
            line = line.Replace(">", SymbolCodes.GreaterThan);
            // The double quote becomes SymbolCodes.Backslash, whose value is "&quot;".
            line = line.Replace("\"", SymbolCodes.Backslash);
            return line;
        }

        /// <summary>
        /// Gibt einen verkleinerten als subscript formatierten Text zurück
        /// </summary>
        /// <param name="text"></param>
        /// <returns></returns>
        public String Subscript(String text)
        {
            // Returns a markup fragment without appending it. The caller embeds it in text given
            // to a Write method, and the text inside is not escaped.
            return string.Format("<Run FontFamily=\"Palatino Linotype\" Typography.Variants=\"Subscript\">{0}</Run>", text);
        }

        /// <summary>
        /// Gibt einen verkleinerten als superscript formatierten Text zurück
        /// </summary>
        /// <param name="text"></param>
        /// <returns></returns>
        public String Superscript(String text)
        {
            return string.Format("<Run FontFamily=\"Palatino Linotype\" Typography.Variants=\"Superscript\">{0}</Run>", text);
        }

        #endregion

        /// <summary>
        /// XML character and entity references that can be inserted directly into markup text
        /// written to the buffer.
        /// </summary>
        private static class SymbolCodes
        {
            public static String aplha = "&#945;";
            public static String beta = "&#946;";
            public static String gamma = "\t&#947;";
            public static String delta = "&#948;";
            public static String epsilon = "&#949;";
            public static String GreaterThan = "&gt;";
            public static String LessThan = "&lt;";
            public static String Backslash = "&quot;";
            public static String And = "&amp;";
            public static String Bullet = "&#8226;";
        }
    }
}
