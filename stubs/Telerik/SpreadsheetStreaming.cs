// Stands in for Telerik.Documents.SpreadsheetStreaming (not served by NuGet): writes a plain .xlsx
// workbook (Office Open XML, strings as inline text) row by row.
using System.IO.Compression;
using System.Security;
using System.Text;

namespace Telerik.Documents.SpreadsheetStreaming
{
    public enum SpreadDocumentFormat
    {
        Xlsx
    }

    public static partial class SpreadExporter
    {
        public static IWorkbookExporter CreateWorkbookExporter(SpreadDocumentFormat format, Stream stream) => new WorkbookExporter(stream);
    }

    public partial interface IWorkbookExporter : IDisposable
    {
        IWorksheetExporter CreateWorksheetExporter(string name);
    }

    public partial interface IWorksheetExporter : IDisposable
    {
        IRowExporter CreateRowExporter();
    }

    public partial interface IRowExporter : IDisposable
    {
        ICellExporter CreateCellExporter();
    }

    public partial interface ICellExporter : IDisposable
    {
        void SetValue(string value);
    }

    internal sealed class WorkbookExporter(Stream stream) : IWorkbookExporter
    {
        private readonly List<(string Name, List<List<string>> Rows)> sheets = new();

        public IWorksheetExporter CreateWorksheetExporter(string name)
        {
            var rows = new List<List<string>>();
            sheets.Add((name, rows));
            return new WorksheetExporter(rows);
        }

        private static void Write(ZipArchive zip, string path, string xml)
        {
            using var writer = new StreamWriter(zip.CreateEntry(path).Open(), new UTF8Encoding(false));
            writer.Write("<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>" + xml);
        }

        private static string Column(int index)
        {
            var name = "";
            for (index++; index > 0; index = (index - 1) / 26) name = (char)('A' + (index - 1) % 26) + name;
            return name;
        }

        public void Dispose()
        {
            const string ns = "http://schemas.openxmlformats.org/spreadsheetml/2006/main";
            const string rel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships";
            using var zip = new ZipArchive(stream, ZipArchiveMode.Create, leaveOpen: true);
            var types = new StringBuilder("<Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/xl/workbook.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml\"/>");
            var book = new StringBuilder($"<workbook xmlns=\"{ns}\" xmlns:r=\"{rel}\"><sheets>");
            var bookRels = new StringBuilder("<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\">");
            for (int s = 0; s < sheets.Count; s++)
            {
                int n = s + 1;
                types.Append($"<Override PartName=\"/xl/worksheets/sheet{n}.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml\"/>");
                book.Append($"<sheet name=\"{SecurityElement.Escape(sheets[s].Name)}\" sheetId=\"{n}\" r:id=\"rId{n}\"/>");
                bookRels.Append($"<Relationship Id=\"rId{n}\" Type=\"{rel}/worksheet\" Target=\"worksheets/sheet{n}.xml\"/>");
                var data = new StringBuilder($"<worksheet xmlns=\"{ns}\"><sheetData>");
                for (int r = 0; r < sheets[s].Rows.Count; r++)
                {
                    data.Append($"<row r=\"{r + 1}\">");
                    var cells = sheets[s].Rows[r];
                    for (int c = 0; c < cells.Count; c++)
                        data.Append($"<c r=\"{Column(c)}{r + 1}\" t=\"inlineStr\"><is><t xml:space=\"preserve\">{SecurityElement.Escape(cells[c] ?? "")}</t></is></c>");
                    data.Append("</row>");
                }
                Write(zip, $"xl/worksheets/sheet{n}.xml", data.Append("</sheetData></worksheet>").ToString());
            }
            Write(zip, "[Content_Types].xml", types.Append("</Types>").ToString());
            Write(zip, "_rels/.rels", $"<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"{rel}/officeDocument\" Target=\"xl/workbook.xml\"/></Relationships>");
            Write(zip, "xl/workbook.xml", book.Append("</sheets></workbook>").ToString());
            Write(zip, "xl/_rels/workbook.xml.rels", bookRels.Append("</Relationships>").ToString());
        }
    }

    internal sealed class WorksheetExporter(List<List<string>> rows) : IWorksheetExporter
    {
        public IRowExporter CreateRowExporter()
        {
            var row = new List<string>();
            rows.Add(row);
            return new RowExporter(row);
        }

        public void Dispose() { }
    }

    internal sealed class RowExporter(List<string> row) : IRowExporter
    {
        public ICellExporter CreateCellExporter()
        {
            row.Add(null);
            return new CellExporter(row, row.Count - 1);
        }

        public void Dispose() { }
    }

    internal sealed class CellExporter(List<string> row, int index) : ICellExporter
    {
        public void SetValue(string value) => row[index] = value;

        public void Dispose() { }
    }
}
