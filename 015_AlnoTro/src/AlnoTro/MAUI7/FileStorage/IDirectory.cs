/*
 * A directory in a storage backend: go up to its parent, list subdirectories and files, create a
 * subdirectory, and add or write files, each result wrapped in an AsyncResult.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

using Champ.Core;

namespace AlnoTro.MAUI7.FileStorage
{
    public interface IDirectory : IFileSystemObject
    {
        Task<AsyncResult<IDirectory>> GetParentDirectory();

        Task<AsyncResult<List<IDirectory>>> EnumerateDirectories();
        Task<AsyncResult<List<IFile>>> EnumerateFiles();
        Task<AsyncResult<IDirectory>> CreateSubdirectory(String name);

        /// <summary>
        /// The source is a local System.IO.FileInfo; the result is the file as this storage holds
        /// it.
        /// </summary>
        Task<AsyncResult<IFile>> AddFile(System.IO.FileInfo file);
        Task<AsyncResult<IFile>> WriteFile(string filename, string text);
    }
}
