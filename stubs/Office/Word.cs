// Stand-in for Microsoft Word driven through Microsoft.Office.Interop.Word: the application,
// documents, ranges, fields, tables and mail merge that 014 MergeToWord, MergeWordToolbar and
// WordEmailPopup call. A document is one string, as in Word, in which fields and tables are marked
// with control characters; ranges are offsets into it that follow its edits. A document is saved as a
// UTF-8 text file in which those marks are written as {{code||result}} and [[table]] ... [[/table]];
// Open reads such files back. The mail merge reads the data source that the Excel stand-in saves and
// writes one copy of the document per record into a new document, or one e-mail per record through
// the Outlook stand-in. Visible shows each open document in a plain window (type, save, print, close).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Microsoft.Office.Interop.Word
{
    public enum WdMailMergeMainDocType { wdNotAMergeDocument = -1, wdFormLetters = 0, wdMailingLabels = 1, wdEnvelopes = 2, wdCatalog = 3, wdEMail = 4, wdFax = 5, wdDirectory = 3 }
    public enum WdMailMergeDestination { wdSendToNewDocument = 0, wdSendToPrinter = 1, wdSendToEmail = 2, wdSendToFax = 3 }
    public enum WdMailMergeMailFormat { wdMailFormatPlainText = 0, wdMailFormatHTML = 1 }
    public enum WdFieldType { wdFieldEmpty = -1, wdFieldMergeField = 59, wdFieldDocVariable = 64, wdFieldAddin = 81 }
    public enum WdSaveOptions { wdDoNotSaveChanges = 0, wdSaveChanges = -1, wdPromptToSaveChanges = -2 }
    public enum WdWindowState { wdWindowStateNormal = 0, wdWindowStateMaximize = 1, wdWindowStateMinimize = 2 }

    public delegate void ApplicationEvents4_DocumentBeforeCloseEventHandler(Document Doc, ref bool Cancel);
    public delegate void ApplicationEvents4_DocumentBeforeSaveEventHandler(Document Doc, ref bool SaveAsUI, ref bool Cancel);
    public delegate void ApplicationEvents4_DocumentBeforePrintEventHandler(Document Doc, ref bool Cancel);
    public delegate void ApplicationEvents4_MailMergeAfterMergeEventHandler(Document Doc, Document DocResult);

    /// <summary>The marks a document's text holds, as in Word's own text.</summary>
    internal static partial class Marks
    {
        public const char FieldBegin = '\x13', FieldSeparator = '\x14', FieldEnd = '\x15';
        public const char TableBegin = '\x1D', TableEnd = '\x1C', RowEnd = '\x1E', CellEnd = '\a';
        public const char Paragraph = '\r', PageBreak = '\f';

        private static readonly string[,] FileTokens = {
            { "\x13", "{{" }, { "\x14", "||" }, { "\x15", "}}" }, { "\x1D", "[[table]]" }, { "\x1C", "[[/table]]" },
            { "\x1E", "[[/row]]" }, { "\a", "[[/cell]]" }, { "\f", "[[page]]" } };

        public static string ToFile(string text)
        {
            for (int i = 0; i < FileTokens.GetLength(0); i++) text = text.Replace(FileTokens[i, 0], FileTokens[i, 1]);
            return text.Replace("\r", Environment.NewLine);
        }

        public static string FromFile(string text)
        {
            text = text.Replace("\r\n", "\r").Replace("\n", "\r");
            for (int i = 0; i < FileTokens.GetLength(0); i++) text = text.Replace(FileTokens[i, 1], FileTokens[i, 0]);
            return text;
        }

        /// <summary>The text as a reader sees it: field results, cells split by tabs, rows by lines.</summary>
        public static string Display(string text, List<int> map)
        {
            var sb = new StringBuilder();
            bool inCode = false;
            for (int i = 0; i < text.Length; i++)
            {
                char ch = text[i];
                string shown;
                switch (ch)
                {
                    case FieldBegin: inCode = true; shown = ""; break;
                    case FieldSeparator: inCode = false; shown = ""; break;
                    case FieldEnd: inCode = false; shown = ""; break;
                    case CellEnd: shown = "\t"; break;
                    case RowEnd: case TableBegin: case TableEnd: case Paragraph: shown = "\r\n"; break;
                    case PageBreak: shown = "\r\n----------\r\n"; break;
                    default: shown = inCode ? "" : ch.ToString(); break;
                }
                foreach (char s in shown) { sb.Append(s); map?.Add(i); }
            }
            map?.Add(text.Length);
            return sb.ToString();
        }
    }

    [ProgId("Word.Application")]
    public partial class Application
    {
        public Application()
        {
            Documents = new Documents(this);
            NormalTemplate = new Template();
        }

        public event ApplicationEvents4_DocumentBeforeCloseEventHandler DocumentBeforeClose;
        public event ApplicationEvents4_DocumentBeforeSaveEventHandler DocumentBeforeSave;
        public event ApplicationEvents4_DocumentBeforePrintEventHandler DocumentBeforePrint;
        public event ApplicationEvents4_MailMergeAfterMergeEventHandler MailMergeAfterMerge;

        public Documents Documents { get; }
        public Document ActiveDocument { get; internal set; }
        public Template NormalTemplate { get; }
        public string Version { get { return "12.0"; } }
        public string Caption { get; set; } = "Word";
        public bool DisplayAlerts { get; set; } = true;
        public WdWindowState WindowState { get; set; }
        public Selection Selection { get { return ActiveDocument?.ActiveWindow.Selection; } }

        private bool _visible;
        /// <summary>While visible, every open document is shown in a window.</summary>
        public bool Visible
        {
            get { return _visible; }
            set
            {
                _visible = value;
                foreach (Document d in Documents) d.ShowWindow(value);
            }
        }

        public void Activate() { ActiveDocument?.ShowWindow(_visible); }

        /// <summary>Closes every document, saving them when SaveChanges says so.</summary>
        public void Quit(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            foreach (Document d in new List<Document>(Documents.Items)) d.Close(SaveChanges);
            _visible = false;
        }

        internal bool RaiseBeforeClose(Document d) { bool cancel = false; DocumentBeforeClose?.Invoke(d, ref cancel); return cancel; }
        internal bool RaiseBeforeSave(Document d) { bool ui = false, cancel = false; DocumentBeforeSave?.Invoke(d, ref ui, ref cancel); return cancel; }
        internal bool RaiseBeforePrint(Document d) { bool cancel = false; DocumentBeforePrint?.Invoke(d, ref cancel); return cancel; }
        internal void RaiseAfterMerge(Document d, Document result) { MailMergeAfterMerge?.Invoke(d, result); }
    }

    public partial class Template { public bool Saved { get; set; } }

    public partial class Documents : IEnumerable
    {
        private readonly Application _app;
        internal readonly List<Document> Items = new List<Document>();
        internal Documents(Application app) { _app = app; }

        public int Count { get { return Items.Count; } }
        public Document this[object Index] { get { return Index is string s ? Items.Find(d => d.Name == s || d.FullName == s) : Items[Convert.ToInt32(Index) - 1]; } }

        /// <summary>Opens a document saved by this stand-in (any extension).</summary>
        public Document Open(object FileName, object ConfirmConversions = null, object ReadOnly = null, object AddToRecentFiles = null,
            object PasswordDocument = null, object PasswordTemplate = null, object Revert = null, object WritePasswordDocument = null,
            object WritePasswordTemplate = null, object Format = null, object Encoding = null, object Visible = null,
            object OpenAndRepair = null, object DocumentDirection = null, object NoEncodingDialog = null, object XMLTransform = null)
        {
            string file = Path.GetFullPath(Convert.ToString(FileName));
            string content = File.ReadAllText(file, System.Text.Encoding.UTF8);
            if (content.StartsWith("PK", StringComparison.Ordinal) || content.IndexOf('\0') >= 0)
                throw new COMException("This stand-in for Word opens only documents it saved itself: " + file);
            return Add(new Document(_app, Marks.FromFile(content), file));
        }

        /// <summary>A new document, empty or a copy of a template's text.</summary>
        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null)
        {
            string text = "";
            if (Template != null && !(Template is System.Reflection.Missing) && Convert.ToString(Template) != "")
                text = Marks.FromFile(File.ReadAllText(Convert.ToString(Template), System.Text.Encoding.UTF8));
            return Add(new Document(_app, text, null));
        }

        internal Document Add(Document d)
        {
            Items.Add(d);
            _app.ActiveDocument = d;
            if (_app.Visible) d.ShowWindow(true);
            return d;
        }

        internal void Remove(Document d)
        {
            Items.Remove(d);
            if (_app.ActiveDocument == d) _app.ActiveDocument = Items.Count > 0 ? Items[Items.Count - 1] : null;
        }

        public IEnumerator GetEnumerator() { return new List<Document>(Items).GetEnumerator(); }
    }

    public partial class _Document
    {
        internal readonly StringBuilder Text = new StringBuilder();
        private readonly List<WeakReference> _ranges = new List<WeakReference>();
        private static int _untitled;
        private DocumentWindow _window;

        internal _Document(Application app, string text, string file)
        {
            Application = app;
            Text.Append(text);
            FullName = file ?? "";
            Name = file != null ? System.IO.Path.GetFileName(file) : "Document" + (++_untitled);
            MailMerge = new MailMerge((Document)this);
            ActiveWindow = new Window((Document)this);
            Saved = true;
        }

        public Application Application { get; }
        public string FullName { get; private set; }
        public string Name { get; private set; }
        public string Path { get { return FullName == "" ? "" : System.IO.Path.GetDirectoryName(FullName); } }
        public bool Saved { get; set; }
        public MailMerge MailMerge { get; }
        public Window ActiveWindow { get; }
        public Range Content { get { return new Range((Document)this, 0, Text.Length); } }
        public Fields Fields { get { return new Fields((Document)this); } }
        public Tables Tables { get { return new Tables((Document)this); } }

        public Range Range(object Start = null, object End = null)
        {
            int s = Start == null || Start is System.Reflection.Missing ? 0 : Convert.ToInt32(Start);
            int e = End == null || End is System.Reflection.Missing ? Text.Length : Convert.ToInt32(End);
            return new Range((Document)this, Math.Max(0, Math.Min(s, Text.Length)), Math.Max(0, Math.Min(e, Text.Length)));
        }

        internal void Track(Range r) { _ranges.Add(new WeakReference(r)); }

        /// <summary>Replaces [start, end) with text; every range moves with the text around it.</summary>
        internal void Replace(int start, int end, string text)
        {
            Text.Remove(start, end - start).Insert(start, text);
            int delta = text.Length - (end - start);
            _ranges.RemoveAll(w => !w.IsAlive);
            foreach (WeakReference w in _ranges)
            {
                var r = (Range)w.Target;
                if (r == null) continue;
                r.MoveAfterEdit(start, end, delta);
            }
            Saved = false;
            _window?.Refill();
        }

        public void Activate() { Application.ActiveDocument = (Document)this; ShowWindow(Application.Visible); }

        public void Save()
        {
            if (FullName == "") throw new COMException("The document has no file name; use SaveAs.");
            File.WriteAllText(FullName, Marks.ToFile(Text.ToString()), new UTF8Encoding(false));
            Saved = true;
        }

        /// <summary>Writes the document to FileName in this stand-in's text format.</summary>
        public void SaveAs(object FileName = null, object FileFormat = null, object LockComments = null, object Password = null,
            object AddToRecentFiles = null, object WritePassword = null, object ReadOnlyRecommended = null, object EmbedTrueTypeFonts = null,
            object SaveNativePictureFormat = null, object SaveFormsData = null, object SaveAsAOCELetter = null, object Encoding = null,
            object InsertLineBreaks = null, object AllowSubstitutions = null, object LineEnding = null, object AddBiDiMarks = null)
        {
            if (FileName != null && !(FileName is System.Reflection.Missing))
            {
                FullName = System.IO.Path.GetFullPath(Convert.ToString(FileName));
                Name = System.IO.Path.GetFileName(FullName);
            }
            Save();
        }

        public void SaveAs2(object FileName = null, object FileFormat = null) { SaveAs(FileName, FileFormat); }

        public void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            bool save = SaveChanges is bool b ? b : SaveChanges is WdSaveOptions o ? o == WdSaveOptions.wdSaveChanges : SaveChanges is int i && i == -1;
            if (save && !Saved) { if (FullName == "") throw new COMException("The document has no file name; use SaveAs."); Save(); }
            ShowWindow(false);
            Application.Documents.Remove((Document)this);
        }

        /// <summary>Prints the document's text on the default printer.</summary>
        public void PrintOut(object Background = null)
        {
            string[] lines = Marks.Display(Text.ToString(), null).Replace("\r\n", "\n").Split('\n');
            int next = 0;
            using (var pd = new PrintDocument())
            using (var font = new System.Drawing.Font("Times New Roman", 11))
            {
                pd.DocumentName = Name;
                pd.PrintPage += (s, e) =>
                {
                    float y = e.MarginBounds.Top;
                    while (next < lines.Length && y + font.Height <= e.MarginBounds.Bottom)
                    {
                        e.Graphics.DrawString(lines[next++], font, Brushes.Black, e.MarginBounds.Left, y);
                        y += font.Height;
                    }
                    e.HasMorePages = next < lines.Length;
                };
                pd.Print();
            }
        }

        internal void ShowWindow(bool show)
        {
            if (show)
            {
                if (_window == null || _window.IsDisposed) _window = new DocumentWindow((Document)this);
                _window.Show();
            }
            else if (_window != null && !_window.IsDisposed)
            {
                _window.CloseFromCode();
                _window = null;
            }
        }
    }

    public partial class Document : _Document
    {
        internal Document(Application app, string text, string file) : base(app, text, file) { }
    }

    public partial class Range
    {
        internal Range(Document doc, int start, int end, bool cell = false)
        {
            Document = doc; Start = start; End = end; IsCell = cell;
            doc.Track(this);
        }

        public Document Document { get; }
        public int Start { get; set; }
        public int End { get; set; }
        internal bool IsCell { get; }
        public Application Application { get { return Document.Application; } }

        /// <summary>The text of the range; a cell's text ends in "\r\a" as in Word.</summary>
        public string Text
        {
            get { return Document.Text.ToString(Start, End - Start) + (IsCell ? "\r\a" : ""); }
            set
            {
                string text = value ?? "";
                if (IsCell) text = text.TrimEnd(Marks.CellEnd).TrimEnd(Marks.Paragraph);
                int start = Start;
                Document.Replace(Start, End, text);
                Start = start;
                End = start + text.Length;
            }
        }

        public Fields Fields { get { return new Fields(Document, Start, End); } }

        public void Delete() { Document.Replace(Start, End, ""); }
        public void InsertAfter(string Text) { int s = Start; Document.Replace(End, End, Text); Start = s; }
        public void InsertBefore(string Text) { Document.Replace(Start, Start, Text); }

        internal void MoveAfterEdit(int start, int end, int delta)
        {
            Start = Move(Start, start, end, delta, false);
            End = Move(End, start, end, delta, true);
            if (End < Start) End = Start;
        }

        private static int Move(int p, int start, int end, int delta, bool isEnd)
        {
            if (p > end || (p == end && (isEnd || start != end))) return p + delta;
            if (p > start) return start;
            return p;
        }
    }

    public partial class Field
    {
        private readonly Range _whole;
        private readonly Range _code;
        private readonly Range _result;

        internal Field(Document doc, int begin, int separator, int end)
        {
            _whole = new Range(doc, begin, end + 1);
            _code = new Range(doc, begin + 1, separator);
            _result = new Range(doc, Math.Min(separator + 1, end), end);
        }

        public Range Code { get { return _code; } }
        public Range Result { get { return _result; } }

        public WdFieldType Type
        {
            get
            {
                string word = Code.Text.Trim().Split(' ')[0].ToUpperInvariant();
                switch (word)
                {
                    case "MERGEFIELD": return WdFieldType.wdFieldMergeField;
                    case "DOCVARIABLE": return WdFieldType.wdFieldDocVariable;
                    case "ADDIN": return WdFieldType.wdFieldAddin;
                    default: return WdFieldType.wdFieldEmpty;
                }
            }
        }

        /// <summary>For an ADDIN field, the text after its keyword.</summary>
        public string Data { get { string c = Code.Text.Trim(); int i = c.IndexOf(' '); return i < 0 ? "" : c.Substring(i + 1); } }

        public void Delete() { _whole.Delete(); }

        /// <summary>The fields between start and end, found by their marks.</summary>
        internal static List<Field> Scan(Document doc, int start, int end)
        {
            var list = new List<Field>();
            string t = doc.Text.ToString();
            for (int i = start; i < end && i < t.Length; i++)
            {
                if (t[i] != Marks.FieldBegin) continue;
                int e = t.IndexOf(Marks.FieldEnd, i + 1);
                if (e < 0) break;
                int s = t.IndexOf(Marks.FieldSeparator, i + 1, e - i - 1);
                list.Add(new Field(doc, i, s < 0 ? e : s, e));
                i = e;
            }
            return list;
        }

        internal static string Make(string code, string result)
        {
            return Marks.FieldBegin + " " + code + " " + Marks.FieldSeparator + result + Marks.FieldEnd;
        }
    }

    public partial class Fields : IEnumerable
    {
        private readonly Document _doc;
        private readonly int _start, _end;
        internal Fields(Document doc, int start = 0, int end = int.MaxValue) { _doc = doc; _start = start; _end = end; }

        private List<Field> List() { return Field.Scan(_doc, _start, Math.Min(_end, _doc.Text.Length)); }
        public int Count { get { return List().Count; } }
        public Field this[int Index] { get { return List()[Index - 1]; } }

        /// <summary>A field with the given code in place of the range's text.</summary>
        public Field Add(Range Range, object Type = null, object Text = null, object PreserveFormatting = null)
        {
            string code = Convert.ToString(Text);
            if (Type is WdFieldType t && t == WdFieldType.wdFieldMergeField) code = "MERGEFIELD " + code;
            else if (Type is WdFieldType v && v == WdFieldType.wdFieldDocVariable) code = "DOCVARIABLE " + code;
            int start = Range.Start;
            _doc.Replace(Range.Start, Range.End, Field.Make(code, ""));
            return Field.Scan(_doc, start, start + 1)[0];
        }

        public IEnumerator GetEnumerator() { return List().GetEnumerator(); }
    }

    public partial class MailMergeField
    {
        private readonly Field _field;
        internal MailMergeField(Field field) { _field = field; }
        public Range Code { get { return _field.Code; } }
        public void Delete() { _field.Delete(); }
    }

    public partial class MailMergeFields : IEnumerable
    {
        private readonly Document _doc;
        internal MailMergeFields(Document doc) { _doc = doc; }

        private List<MailMergeField> List()
        {
            var list = new List<MailMergeField>();
            foreach (Field f in Field.Scan(_doc, 0, _doc.Text.Length))
                if (f.Type == WdFieldType.wdFieldMergeField) list.Add(new MailMergeField(f));
            return list;
        }

        public int Count { get { return List().Count; } }
        public MailMergeField this[int Index] { get { return List()[Index - 1]; } }

        /// <summary>A MERGEFIELD for the column Name in place of the range's text, showing «Name».</summary>
        public MailMergeField Add(Range Range, string Name)
        {
            int start = Range.Start;
            _doc.Replace(Range.Start, Range.End, Field.Make("MERGEFIELD " + Name, "«" + Name + "»"));
            return new MailMergeField(Field.Scan(_doc, start, start + 1)[0]);
        }

        public IEnumerator GetEnumerator() { return List().GetEnumerator(); }
    }

    public partial class MailMergeDataSource
    {
        internal List<string[]> Rows = new List<string[]>();
        public string Name { get; internal set; } = "";
        public string QueryString { get; internal set; } = "";
        /// <summary>The number of records: the rows after the row of column names.</summary>
        public int RecordCount { get { return Math.Max(0, Rows.Count - 1); } }
    }

    public partial class MailMerge
    {
        private readonly Document _doc;
        internal MailMerge(Document doc) { _doc = doc; DataSource = new MailMergeDataSource(); }

        public WdMailMergeMainDocType MainDocumentType { get; set; } = WdMailMergeMainDocType.wdNotAMergeDocument;
        public WdMailMergeDestination Destination { get; set; }
        public string MailAddressFieldName { get; set; } = "";
        public string MailSubject { get; set; } = "";
        public WdMailMergeMailFormat MailFormat { get; set; }
        public bool SuppressBlankLines { get; set; } = true;
        public MailMergeFields Fields { get { return new MailMergeFields(_doc); } }
        public MailMergeDataSource DataSource { get; private set; }

        /// <summary>
        /// Attaches a data file saved by the Excel stand-in; "SELECT * FROM [name]" picks the named
        /// range (or sheet) whose first row names the columns.
        /// </summary>
        public void OpenDataSource(string Name, object Format = null, object ConfirmConversions = null, object ReadOnly = null,
            object LinkToSource = null, object AddToRecentFiles = null, object PasswordDocument = null, object PasswordTemplate = null,
            object Revert = null, object WritePasswordDocument = null, object WritePasswordTemplate = null, object Connection = null,
            object SQLStatement = null, object SQLStatement1 = null, object OpenExclusive = null, object SubType = null)
        {
            string sql = SQLStatement as string ?? "";
            Match m = Regex.Match(sql, @"FROM\s+\[?([^\]\s]+)\]?", RegexOptions.IgnoreCase);
            DataSource = new MailMergeDataSource
            {
                Name = Name,
                QueryString = sql,
                Rows = Microsoft.Office.Interop.Excel.SpreadsheetXml.ReadTable(Name, m.Success ? m.Groups[1].Value : null)
            };
            if (MainDocumentType == WdMailMergeMainDocType.wdNotAMergeDocument) MainDocumentType = WdMailMergeMainDocType.wdFormLetters;
        }

        /// <summary>Merges every record: into a new document, or as one e-mail each.</summary>
        public void Execute(object Pause = null)
        {
            if (DataSource.Rows.Count == 0) throw new COMException("This document has no data source attached.");
            if (DataSource.RecordCount == 0)
                throw new COMException("Word could not merge the main document with the data source because the data records were empty or no data records matched your query options.");
            string[] names = DataSource.Rows[0];
            var copies = new List<string>();
            for (int r = 1; r < DataSource.Rows.Count; r++) copies.Add(Fill(_doc.Text.ToString(), names, DataSource.Rows[r]));

            if (Destination == WdMailMergeDestination.wdSendToEmail)
            {
                int to = Array.FindIndex(names, n => string.Equals(n, MailAddressFieldName, StringComparison.OrdinalIgnoreCase));
                for (int i = 0; i < copies.Count; i++)
                {
                    var mail = new Microsoft.Office.Interop.Outlook.MailItem
                    {
                        To = to >= 0 ? DataSource.Rows[i + 1][to] : "",
                        Subject = MailSubject,
                        Body = Marks.Display(copies[i], null)
                    };
                    mail.Send();
                }
                return;
            }

            var result = new Document(_doc.Application, string.Join(Marks.PageBreak.ToString(), copies.ToArray()), null);
            result.Saved = false;
            _doc.Application.Documents.Add(result);
            _doc.Application.RaiseAfterMerge(_doc, result);
            if (Destination == WdMailMergeDestination.wdSendToPrinter) result.PrintOut();
        }

        /// <summary>The text with every MERGEFIELD replaced by the record's value for its column.</summary>
        private static string Fill(string text, string[] names, string[] values)
        {
            var sb = new StringBuilder();
            int i = 0;
            while (i < text.Length)
            {
                int b = text.IndexOf(Marks.FieldBegin, i);
                if (b < 0) { sb.Append(text, i, text.Length - i); break; }
                int e = text.IndexOf(Marks.FieldEnd, b);
                if (e < 0) { sb.Append(text, i, text.Length - i); break; }
                sb.Append(text, i, b - i);
                int s = text.IndexOf(Marks.FieldSeparator, b, e - b);
                string code = text.Substring(b + 1, (s < 0 ? e : s) - b - 1).Trim();
                if (code.StartsWith("MERGEFIELD ", StringComparison.OrdinalIgnoreCase))
                {
                    string name = code.Substring(11).Trim().Split(' ')[0].Trim('"');
                    int col = Array.FindIndex(names, n => string.Equals(n, name, StringComparison.OrdinalIgnoreCase));
                    if (col >= 0 && col < values.Length) sb.Append(values[col]);
                }
                else sb.Append(text, b, e - b + 1);
                i = e + 1;
            }
            return sb.ToString();
        }
    }

    public partial class Tables : IEnumerable
    {
        private readonly Document _doc;
        internal Tables(Document doc) { _doc = doc; }

        private List<Table> List()
        {
            var list = new List<Table>();
            string t = _doc.Text.ToString();
            for (int i = t.IndexOf(Marks.TableBegin); i >= 0; i = t.IndexOf(Marks.TableBegin, i + 1))
            {
                int e = t.IndexOf(Marks.TableEnd, i);
                if (e < 0) break;
                list.Add(new Table(_doc, i, e));
                i = e;
            }
            return list;
        }

        public int Count { get { return List().Count; } }
        public Table this[int Index] { get { return List()[Index - 1]; } }
        public IEnumerator GetEnumerator() { return List().GetEnumerator(); }
    }

    public partial class Table
    {
        private readonly Document _doc;
        private readonly Range _range;

        internal Table(Document doc, int begin, int end) { _doc = doc; _range = new Range(doc, begin, end + 1); }

        public Range Range { get { return _range; } }
        public Rows Rows { get { return new Rows(this); } }
        public Columns Columns { get { return new Columns(this); } }

        /// <summary>The cells of each row: (start, end) of each cell's text, and the row's end mark.</summary>
        internal List<List<int[]>> Layout()
        {
            var rows = new List<List<int[]>>();
            string t = _doc.Text.ToString();
            int p = _range.Start + 1, last = _range.End - 1;
            var row = new List<int[]>();
            int cellStart = p;
            for (; p < last; p++)
            {
                if (t[p] == Marks.CellEnd) { row.Add(new[] { cellStart, p }); cellStart = p + 1; }
                else if (t[p] == Marks.RowEnd) { rows.Add(row); row = new List<int[]>(); cellStart = p + 1; }
            }
            if (row.Count > 0) rows.Add(row);
            return rows;
        }

        public Cell Cell(int Row, int Column)
        {
            var rows = Layout();
            if (Row < 1 || Row > rows.Count || Column < 1 || Column > rows[Row - 1].Count)
                throw new COMException("The requested member of the collection does not exist.");
            int[] c = rows[Row - 1][Column - 1];
            return new Cell(new Range(_doc, c[0], c[1], true), Row, Column);
        }

        internal Document Doc { get { return _doc; } }
    }

    public partial class Cell
    {
        internal Cell(Range range, int row, int column) { Range = range; RowIndex = row; ColumnIndex = column; }
        public Range Range { get; }
        public int RowIndex { get; }
        public int ColumnIndex { get; }
    }

    public partial class Row
    {
        internal Row(int index) { Index = index; }
        public int Index { get; }
    }

    public partial class Rows
    {
        private readonly Table _table;
        internal Rows(Table table) { _table = table; }
        public int Count { get { return _table.Layout().Count; } }

        /// <summary>A new empty row with as many cells as the last row, at the end of the table.</summary>
        public Row Add(object BeforeRow = null)
        {
            var rows = _table.Layout();
            int cells = rows.Count > 0 ? rows[rows.Count - 1].Count : 1;
            int at = _table.Range.End - 1;
            _table.Doc.Replace(at, at, new string(Marks.CellEnd, cells) + Marks.RowEnd);
            return new Row(rows.Count + 1);
        }
    }

    public partial class Column
    {
        private readonly Table _table;
        internal Column(Table table, int index) { _table = table; Index = index; }
        public int Index { get; }

        /// <summary>Removes this column's cell from every row.</summary>
        public void Delete()
        {
            var rows = _table.Layout();
            for (int r = rows.Count - 1; r >= 0; r--)
                if (Index <= rows[r].Count)
                {
                    int[] c = rows[r][Index - 1];
                    _table.Doc.Replace(c[0], c[1] + 1, "");
                }
        }
    }

    public partial class Columns
    {
        private readonly Table _table;
        internal Columns(Table table) { _table = table; }
        public int Count { get { var rows = _table.Layout(); return rows.Count > 0 ? rows[0].Count : 0; } }
        public Column this[int Index] { get { return new Column(_table, Index); } }
    }

    public partial class Window
    {
        internal Window(Document doc) { Selection = new Selection(doc); }
        public Selection Selection { get; }
    }

    /// <summary>The insertion point of a document: where the user last put the caret in its window.</summary>
    public partial class Selection
    {
        private readonly Document _doc;
        private readonly Range _range;
        internal Selection(Document doc) { _doc = doc; _range = new Range(doc, doc.Text.Length, doc.Text.Length); }

        public Range Range { get { return new Range(_doc, _range.Start, _range.End); } }
        public int Start { get { return _range.Start; } set { _range.Start = value; } }
        public int End { get { return _range.End; } set { _range.End = value; } }
        public string Text { get { return _range.Text; } }
        public void TypeText(string Text) { _range.Text = Text; _range.Start = _range.End; }
    }

    /// <summary>A document's window: its text as a reader sees it; typing goes into the document.</summary>
    internal sealed partial class DocumentWindow : Form
    {
        private readonly Document _doc;
        private readonly TextBox _text = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill, BackColor = SystemColors.Window, Font = new System.Drawing.Font(FontFamily.GenericSerif, 11) };
        private List<int> _map = new List<int>();
        private bool _closingFromCode;

        public DocumentWindow(Document doc)
        {
            _doc = doc;
            Text = doc.Name + " - Word";
            Width = 700; Height = 600;
            var bar = new ToolStrip();
            bar.Items.Add("Save", null, (s, e) => SaveClicked());
            bar.Items.Add("Print", null, (s, e) => { if (!_doc.Application.RaiseBeforePrint(_doc)) _doc.PrintOut(); });
            bar.Items.Add("Close", null, (s, e) => Close());
            Controls.Add(_text);
            Controls.Add(bar);
            _text.KeyPress += Typed;
            _text.KeyDown += KeyDeleted;
            _text.MouseUp += (s, e) => Caret();
            _text.KeyUp += (s, e) => Caret();
            Refill();
        }

        public void Refill()
        {
            if (IsDisposed) return;
            var map = new List<int>();
            int caret = _text.SelectionStart;
            _text.Text = Marks.Display(_doc.Text.ToString(), map);
            _map = map;
            _text.SelectionStart = Math.Min(caret, _text.TextLength);
        }

        private int DocPosition(int shown) { return _map.Count == 0 ? 0 : _map[Math.Max(0, Math.Min(shown, _map.Count - 1))]; }

        private void Caret()
        {
            _doc.ActiveWindow.Selection.Start = DocPosition(_text.SelectionStart);
            _doc.ActiveWindow.Selection.End = DocPosition(_text.SelectionStart + _text.SelectionLength);
        }

        private void Typed(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\b') return;
            Caret();
            string ch = e.KeyChar == '\r' || e.KeyChar == '\n' ? Marks.Paragraph.ToString() : char.IsControl(e.KeyChar) ? "" : e.KeyChar.ToString();
            if (ch == "") return;
            int at = _doc.ActiveWindow.Selection.Start, shown = _text.SelectionStart;
            _doc.Replace(at, _doc.ActiveWindow.Selection.End, ch);
            _text.SelectionStart = Math.Min(shown + (ch == "\r" ? 2 : 1), _text.TextLength);
            Caret();
            e.Handled = true;
        }

        private void KeyDeleted(object sender, KeyEventArgs e)
        {
            if (e.KeyCode != Keys.Back && e.KeyCode != Keys.Delete) return;
            Caret();
            int s = _doc.ActiveWindow.Selection.Start, end = _doc.ActiveWindow.Selection.End;
            if (s == end) { if (e.KeyCode == Keys.Back) s = Math.Max(0, s - 1); else end = Math.Min(_doc.Text.Length, end + 1); }
            string removed = _doc.Text.ToString(s, end - s);
            if (removed.IndexOfAny(new[] { Marks.FieldBegin, Marks.FieldEnd, Marks.FieldSeparator, Marks.CellEnd, Marks.RowEnd, Marks.TableBegin, Marks.TableEnd }) < 0)
                _doc.Replace(s, end, "");
            e.Handled = true;
        }

        private void SaveClicked()
        {
            if (_doc.Application.RaiseBeforeSave(_doc)) return;
            if (_doc.FullName == "")
                using (var dlg = new SaveFileDialog { FileName = _doc.Name })
                {
                    if (dlg.ShowDialog(this) != DialogResult.OK) return;
                    _doc.SaveAs(dlg.FileName);
                }
            else _doc.Save();
            Text = _doc.Name + " - Word";
        }

        public void CloseFromCode() { _closingFromCode = true; Close(); }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            base.OnFormClosing(e);
            if (_closingFromCode) return;
            if (_doc.Application.RaiseBeforeClose(_doc)) { e.Cancel = true; return; }
            _doc.Application.Documents.Remove(_doc);
        }
    }
}
