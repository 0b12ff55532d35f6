// Stands in for the requirement-content converter (CSE_RM.clsCommonXHTMLConversionsClass) that
// 003 calls and that cannot be had. It converts, in its plainest form, between RTF and the XHTML
// that a requirement's TDMX_REQUIREMENT holds: <div xmlns="http://www.w3.org/1999/xhtml"> with
// one <p> per paragraph of plain text. Formatting, pictures and tables are not carried.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Xml;

namespace CSE_RM
{
    public interface clsCommonXHTMLConversions
    {
        string EncodeRTF2ContentData(string rtf);
        string DecodeContentData(string contentData, string tempDirectory);
    }

    public class clsCommonXHTMLConversionsClass : clsCommonXHTMLConversions
    {
        const string XhtmlNamespace = "http://www.w3.org/1999/xhtml";

        /// <summary>RTF to the XHTML content: the RTF's text, one paragraph a p element.</summary>
        public string EncodeRTF2ContentData(string rtf)
        {
            StringBuilder xhtml = new StringBuilder("<div xmlns=\"" + XhtmlNamespace + "\">");
            foreach (string paragraph in RtfParagraphs(rtf ?? ""))
            {
                xhtml.Append("<p>").Append(EscapeXml(paragraph)).Append("</p>");
            }
            return xhtml.Append("</div>").ToString();
        }

        /// <summary>The XHTML content (or plain text) to RTF, one \par a paragraph. The temporary
        /// directory is where pictures would go; plain content has none.</summary>
        public string DecodeContentData(string contentData, string tempDirectory)
        {
            StringBuilder rtf = new StringBuilder(@"{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}\pard ");
            List<string> paragraphs = XhtmlParagraphs(contentData ?? "");
            for (int i = 0; i < paragraphs.Count; i++)
            {
                if (i > 0) rtf.Append(@"\par ");
                foreach (char c in paragraphs[i])
                {
                    if (c == '\\' || c == '{' || c == '}') rtf.Append('\\').Append(c);
                    else if (c > 127) rtf.Append(@"\u").Append(((int)(short)c).ToString(CultureInfo.InvariantCulture)).Append('?');
                    else rtf.Append(c);
                }
            }
            return rtf.Append('}').ToString();
        }

        static List<string> XhtmlParagraphs(string content)
        {
            List<string> paragraphs = new List<string>();
            XmlDocument doc = new XmlDocument();
            try
            {
                doc.LoadXml(content);
            }
            catch (XmlException)
            {
                // Not XHTML: plain text, a paragraph a line.
                paragraphs.AddRange(content.Replace("\r\n", "\n").Split('\n'));
                return paragraphs;
            }
            CollectBlocks(doc.DocumentElement, paragraphs);
            if (paragraphs.Count == 0) paragraphs.Add(doc.DocumentElement.InnerText);
            return paragraphs;
        }

        static void CollectBlocks(XmlElement element, List<string> paragraphs)
        {
            foreach (XmlNode child in element.ChildNodes)
            {
                XmlElement block = child as XmlElement;
                if (block == null) continue;
                string name = block.LocalName.ToLowerInvariant();
                if (name == "p" || name == "li" || (name.Length == 2 && name[0] == 'h' && char.IsDigit(name[1])))
                {
                    paragraphs.Add(block.InnerText);
                }
                else
                {
                    CollectBlocks(block, paragraphs);
                }
            }
        }

        /// <summary>The text of an RTF document split into paragraphs: control words and the groups
        /// that hold no text (font and colour tables, styles, information, \* destinations) are
        /// dropped; \par ends a paragraph; \'hh and \uN give their characters.</summary>
        static List<string> RtfParagraphs(string rtf)
        {
            List<string> paragraphs = new List<string>();
            StringBuilder text = new StringBuilder();
            Stack<bool> skipStack = new Stack<bool>();
            bool skip = false;
            int ucSkip = 1, pendingSkip = 0;
            Encoding ansi = Encoding.GetEncoding(1252);
            int i = 0;
            while (i < rtf.Length)
            {
                char c = rtf[i];
                if (c == '{') { skipStack.Push(skip); i++; continue; }
                if (c == '}') { skip = skipStack.Count > 0 && skipStack.Pop(); i++; continue; }
                if (c == '\r' || c == '\n') { i++; continue; }
                if (c != '\\')
                {
                    if (pendingSkip > 0) pendingSkip--;
                    else if (!skip) text.Append(c);
                    i++;
                    continue;
                }
                i++;
                if (i >= rtf.Length) break;
                c = rtf[i];
                if (c == '\\' || c == '{' || c == '}')
                {
                    if (!skip) text.Append(c);
                    i++;
                }
                else if (c == '\'')
                {
                    int code = int.Parse(rtf.Substring(i + 1, 2), NumberStyles.HexNumber);
                    if (pendingSkip > 0) pendingSkip--;
                    else if (!skip) text.Append(ansi.GetString(new byte[] { (byte)code }));
                    i += 3;
                }
                else if (c == '*') { skip = true; i++; }
                else if (!char.IsLetter(c))
                {
                    if (c == '~' && !skip) text.Append('\u00A0');
                    i++;
                }
                else
                {
                    int start = i;
                    while (i < rtf.Length && char.IsLetter(rtf[i])) i++;
                    string word = rtf.Substring(start, i - start);
                    int numStart = i;
                    if (i < rtf.Length && rtf[i] == '-') i++;
                    while (i < rtf.Length && char.IsDigit(rtf[i])) i++;
                    string number = rtf.Substring(numStart, i - numStart);
                    if (i < rtf.Length && rtf[i] == ' ') i++;
                    switch (word)
                    {
                        case "fonttbl": case "colortbl": case "stylesheet": case "info": case "pict":
                        case "header": case "footer": case "listtable": case "listoverridetable":
                            skip = true;
                            break;
                        case "par":
                            if (!skip) { paragraphs.Add(text.ToString()); text.Length = 0; }
                            break;
                        case "line":
                            if (!skip) text.Append('\n');
                            break;
                        case "tab":
                            if (!skip) text.Append('\t');
                            break;
                        case "uc":
                            ucSkip = int.Parse(number, CultureInfo.InvariantCulture);
                            break;
                        case "u":
                            if (!skip) text.Append((char)(short)int.Parse(number, CultureInfo.InvariantCulture));
                            pendingSkip = ucSkip;
                            break;
                    }
                }
            }
            if (text.Length > 0 || paragraphs.Count == 0) paragraphs.Add(text.ToString());
            return paragraphs;
        }

        static string EscapeXml(string text)
        {
            return text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;");
        }
    }
}
