// Stand-in for WinHtmlEditor.HtmlEditor, a WebBrowser-based HTML editor control (a third-party
// library not served here). The HTML of the body is kept as plain text in a multi-line TextBox;
// only the members the program sets or reads are present.
using System.Drawing;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace WinHtmlEditor
{
    public enum FontSize
    {
        Size_12 = 12
    }

    public class HtmlEditor : TextBox
    {
        private FontSize _fontSize = FontSize.Size_12;

        public HtmlEditor()
        {
            Multiline = true;
            ScrollBars = ScrollBars.Vertical;
        }

        // Like a browser parsing a whole document into the body, a complete page keeps only what
        // stands between its <body> tags.
        public string BodyInnerHTML
        {
            get { return Text; }
            set
            {
                Match m = Regex.Match(value ?? "", @"<body[^>]*>(.*)</body>", RegexOptions.IgnoreCase | RegexOptions.Singleline);
                Text = m.Success ? m.Groups[1].Value : value;
            }
        }

        public string BodyInnerText
        {
            get { return WebUtility.HtmlDecode(Regex.Replace(Text, "<[^>]*>", "")); }
            set { Text = WebUtility.HtmlEncode(value ?? ""); }
        }

        public string BodyHtmlComplete
        {
            get { return "<html><head></head><body>" + Text + "</body></html>"; }
        }

        public FontSize FontSize
        {
            get { return _fontSize; }
            set { _fontSize = value; Font = new Font(Font.FontFamily, (float)value); }
        }

        public bool EnterToBR { get; set; }
        public bool ShowStatusBar { get; set; }
        public bool ShowToolBar { get; set; }
        public bool ShowWb { get; set; }
        public bool WebBrowserShortcutsEnabled { get; set; }
    }
}
