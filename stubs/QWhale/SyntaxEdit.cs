// Stand-in for the QWhale code editor library: the SyntaxEdit control, its TextSource and the VB
// parser with its code snippets, as 014 ScriptEditor uses them. A plain monospaced text editor on a
// TextBox: the text lives in the TextSource, MoveToLine moves the caret, Insert types at the caret,
// and CodeSnippets offers the snippets loaded into the parser (Visual Studio .snippet XML).
// No colouring or code completion.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;

namespace QWhale.Common
{
    /// <summary>A named piece of code that the editor can insert.</summary>
    public partial class CodeSnippet
    {
        public string Name { get; set; } = "";
        public string Description { get; set; } = "";
        public string Code { get; set; } = "";
        public override string ToString() { return Name; }
    }
}

namespace QWhale.Syntax
{
    [Flags]
    public enum SyntaxOptions { None = 0, Outline = 1, SmartIndent = 2, CodeCompletion = 4, SyntaxErrors = 8, QuickInfoTips = 16, FormatCase = 32, FormatSpaces = 64, SmartFormat = 128, CodeCompletionTabs = 256, EvaluateConditionals = 512 }

    public partial class CodeSnippets : List<QWhale.Common.CodeSnippet>
    {
        /// <summary>Reads snippets in the Visual Studio .snippet format: CodeSnippet elements with a Header/Title and Snippet/Code. Text that is no XML holds no snippets.</summary>
        public void LoadStream(TextReader reader)
        {
            string text = reader.ReadToEnd();
            if (!text.TrimStart().StartsWith("<", StringComparison.Ordinal)) return; // no snippet XML: no snippets
            var doc = new XmlDocument();
            doc.LoadXml(text);
            foreach (XmlNode node in doc.GetElementsByTagName("CodeSnippet"))
            {
                var el = (XmlElement)node;
                Add(new QWhale.Common.CodeSnippet
                {
                    Name = Text(el, "Title") ?? el.GetAttribute("Name"),
                    Description = Text(el, "Description") ?? "",
                    Code = Text(el, "Code") ?? el.InnerText
                });
            }
        }

        public void LoadFile(string fileName) { using (var r = new StreamReader(fileName)) LoadStream(r); }

        private static string Text(XmlElement el, string name)
        {
            XmlNodeList list = el.GetElementsByTagName(name);
            return list.Count > 0 ? list[0].InnerText : null;
        }
    }

    /// <summary>A language parser: holds the options, scheme and snippets a SyntaxEdit uses.</summary>
    public partial class Parser : Component
    {
        public int DefaultState { get; set; }
        public SyntaxOptions Options { get; set; }
        public string XmlScheme { get; set; } = "";
        public CodeSnippets CodeSnippets { get; } = new CodeSnippets();
    }
}

namespace QWhale.Syntax.Parsers
{
    public partial class VbParser : QWhale.Syntax.Parser
    {
        private readonly List<string> _namespaces = new List<string>();
        private readonly List<System.Reflection.Assembly> _assemblies = new List<System.Reflection.Assembly>();

        /// <summary>The namespaces and assemblies whose names code completion would offer.</summary>
        public IList<string> Namespaces { get { return _namespaces; } }
        public IList<System.Reflection.Assembly> Assemblies { get { return _assemblies; } }

        public void RegisterNamespace(string name) { if (!_namespaces.Contains(name)) _namespaces.Add(name); }

        public void RegisterAllAssemblies()
        {
            foreach (var a in AppDomain.CurrentDomain.GetAssemblies()) if (!_assemblies.Contains(a)) _assemblies.Add(a);
        }
    }

    public partial class CsParser : QWhale.Syntax.Parser { }
}

namespace QWhale.Syntax.VisualBasic
{
    /// <summary>The keywords of Visual Basic, for the VB parser.</summary>
    public static partial class VbKeywords
    {
        public static readonly string[] All = { "AddHandler", "As", "ByVal", "ByRef", "Case", "Catch", "Class", "Dim", "Else", "End", "For", "Function", "If", "Imports", "Next", "Private", "Public", "Return", "Select", "Sub", "Then", "Try", "While" };
    }
}

namespace QWhale.Editor.TextSource
{
    /// <summary>The text an editor shows and edits, with the caret position.</summary>
    public partial class TextSource : Component
    {
        private string _text = "";
        internal SyntaxEdit Owner;

        public TextSource() { }
        public TextSource(IContainer container) { container?.Add(this); }

        public QWhale.Syntax.Parser Lexer { get; set; }
        public event EventHandler TextChanged;

        public string Text
        {
            get { return Owner != null ? Owner.Box.Text : _text; }
            set
            {
                _text = value ?? "";
                if (Owner != null && Owner.Box.Text != _text) Owner.Box.Text = _text;
                TextChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        internal void Keep(string text) { _text = text; }

        /// <summary>The caret position, as an offset into Text.</summary>
        public int Position { get; set; }

        /// <summary>Moves the caret to the start of a line, counted from 1 as compilers report them.</summary>
        public void MoveToLine(int line)
        {
            string t = Text;
            int pos = 0;
            for (int i = 1; i < line && pos >= 0; i++)
            {
                pos = t.IndexOf('\n', pos);
                if (pos >= 0) pos++;
            }
            Position = pos < 0 ? t.Length : pos;
            Owner?.ShowPosition();
        }

        /// <summary>Types text at the caret.</summary>
        public void Insert(string text)
        {
            Owner?.TakePosition();
            string t = Text;
            int at = Math.Max(0, Math.Min(Position, t.Length));
            Text = t.Substring(0, at) + text + t.Substring(at);
            Position = at + text.Length;
            Owner?.ShowPosition();
        }
    }
}

namespace QWhale.Editor
{
    [Flags]
    public enum GutterOptions { None = 0, PaintLineNumbers = 1, PaintLinesOnGutter = 2, PaintBookMarks = 8, PaintLineModificators = 16, PaintCodeFolding = 32 }

    public partial class Gutter
    {
        public GutterOptions Options { get; set; }
        public int Width { get; set; } = 20;
    }

    public partial class SyntaxEdit : UserControl
    {
        internal readonly TextBox Box = new TextBox { Multiline = true, AcceptsTab = true, AcceptsReturn = true, ScrollBars = ScrollBars.Both, WordWrap = false, Dock = DockStyle.Fill, BorderStyle = BorderStyle.None };
        private global::QWhale.Editor.TextSource.TextSource _source;

        public SyntaxEdit() { Controls.Add(Box); Box.TextChanged += (s, e) => _source?.Keep(Box.Text); Source = new global::QWhale.Editor.TextSource.TextSource(); }
        public SyntaxEdit(IContainer container) : this() { container?.Add(this); }

        public Gutter Gutter { get; } = new Gutter();
        public QWhale.Syntax.Parser Lexer { get; set; }

        public override Font Font { get { return base.Font; } set { base.Font = value; Box.Font = value; } }
        public override Color BackColor { get { return base.BackColor; } set { base.BackColor = value; Box.BackColor = value; } }
        public override string Text { get { return Box.Text; } set { Box.Text = value; } }

        public global::QWhale.Editor.TextSource.TextSource Source
        {
            get { return _source; }
            set
            {
                if (_source != null) _source.Owner = null;
                _source = value ?? new global::QWhale.Editor.TextSource.TextSource();
                string text = _source.Text;
                _source.Owner = this;
                Box.Text = text;
            }
        }

        internal void TakePosition() { if (_source != null) _source.Position = Box.SelectionStart; }

        internal void ShowPosition()
        {
            Box.SelectionStart = Math.Min(_source.Position, Box.TextLength);
            Box.SelectionLength = 0;
            Box.ScrollToCaret();
            Box.Focus();
        }

        public void MoveToLine(int line) { _source.MoveToLine(line); }

        /// <summary>Lists the parser's snippets; the chosen one is typed at the caret.</summary>
        public void CodeSnippets()
        {
            var snippets = Lexer?.CodeSnippets;
            if (snippets == null || snippets.Count == 0) return;
            TakePosition();
            var list = new ListBox { Dock = DockStyle.Fill };
            foreach (var s in snippets) list.Items.Add(s);
            using (var f = new Form { Text = "Code Snippets", Width = 300, Height = 300, StartPosition = FormStartPosition.CenterParent, FormBorderStyle = FormBorderStyle.SizableToolWindow })
            {
                f.Controls.Add(list);
                list.DoubleClick += (s, e) => { if (list.SelectedItem != null) f.DialogResult = DialogResult.OK; };
                list.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter && list.SelectedItem != null) f.DialogResult = DialogResult.OK; };
                if (f.ShowDialog(this) == DialogResult.OK)
                    _source.Insert(((QWhale.Common.CodeSnippet)list.SelectedItem).Code);
            }
        }
    }
}
