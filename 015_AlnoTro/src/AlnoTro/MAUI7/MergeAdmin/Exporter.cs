/*
 * Exports items from a master list to an xlsx spreadsheet in a folder the user picks. The public
 * Export first asks for a folder and stores the target file in a field. It then fetches a page of
 * items using the filter request and only then writes the workbook. The first row holds the names
 * of the properties gathered in the constructor, and each later row holds one record's values as
 * text. Each failing step returns an unsuccessful AsyncResult with a message instead of throwing.
 */
using System.Reflection;
using Champ.Core;
using CommunityToolkit.Maui.Storage;
using Telerik.Documents.SpreadsheetStreaming;

namespace AlnoTro.MAUI7.MergeAdmin
{
    public abstract class Exporter<T, TShort> where T : ActItem<TShort>, new() where TShort : ShortActItem<T>
    {
        private readonly ActItems<T> master;
        private readonly IItemFiltersRequest<T> req;
        private readonly PropertyInfo[] properties;

        /// <summary>
        /// Set by PickFolder; the private Export dereferences it, so PickFolder must succeed before
        /// it runs.
        /// </summary>
        private FileInfo? fileSave;

        public Exporter(ActItems<T> master, IItemFiltersRequest<T> req)
        {
            this.master = master;
            this.req = req;
            // Gathered once so the header row and every data row use the same columns in the same
            // order.
            this.properties = typeof(T).GetMappableProperties().ToArray();
        }

        public async Task<AsyncResult> Export()
        {
            var resPicker = await PickFolder();
            // Stops before fetching any data if no folder was chosen.
            if (!resPicker)
            {
                return resPicker;
            }

            var resSam = await GetSamData();
            if (!resSam)
            {
                return new AsyncResult<List<T>>($"{SAM.AdminPanel.Resources.Strings.AppResources_Common_DataRetrievalFailure_Exception}{resSam.ErrorMessage}");
            }

            return Export(resSam.Data);
        }

        private AsyncResult Export(List<T> data)
        {
            try
            {
                // File.Create overwrites an existing file with the same name.
                using var stream = File.Create(fileSave.FullName);
                using var exporter = SpreadExporter.CreateWorkbookExporter(SpreadDocumentFormat.Xlsx, stream);

                using var worksheetExporter = exporter.CreateWorksheetExporter(SAM.AdminPanel.Resources.Strings.AppResources_Exporter_Excel_WorksheetName);
                // This header row exporter is disposed in its own block, so the header row ends
                // before any data row is created.
                using (var rowExporter = worksheetExporter.CreateRowExporter())
                {
                    foreach (var property in properties)
                    {
                        using var cellExporter = rowExporter.CreateCellExporter();
                        cellExporter.SetValue(property.Name);
                    }
                }

                foreach (var record in data)
                {
                    using var rowExporter = worksheetExporter.CreateRowExporter();

                    foreach (var property in properties)
                    {
                        using var cellExporter = rowExporter.CreateCellExporter();
                        cellExporter.SetValue(property.GetValue(record)?.ToString().OrDefault(string.Empty));
                    }
                }

                return new AsyncResult(true);
            }
            catch (Exception ex)
            {
                // Any exception while writing, including failure to create the file, becomes an
                // error result carrying its message.
                return new AsyncResult(ex.Message);
            }
        }

        private async Task<AsyncResult> PickFolder()
        {
            var directories = await FolderPicker.Default.PickAsync();
            if (directories == null || !directories.IsSuccessful)
            {
                return new AsyncResult<FileInfo>(SAM.AdminPanel.Resources.Strings.AppResources_Common_FileSelectionNoneSelected_Error);
            }

            // The file name comes from resources, so every export to the same folder targets the
            // same file.
            fileSave = new FileInfo(Path.Combine(directories.Folder.Path, SAM.AdminPanel.Resources.Strings.AppResources_Exporter_Excel_DefaultFileName));
            return new AsyncResult(true);
        }


        private async Task<AsyncResult<List<T>>> GetSamData()
        {
            // Only the page returned for req is exported, and its All collection becomes the list.
            var page = await master.GetPage(req);
            if (!page)
            {
                return new AsyncResult<List<T>>(page.ErrorMessage);
            }

            return new AsyncResult<List<T>>(page.Data.All);
        }
    }
}
