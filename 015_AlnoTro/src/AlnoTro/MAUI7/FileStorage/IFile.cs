/*
 * A stored file with extension, length and last write time, which can be deleted or turned into a
 * local System.IO.FileInfo, both asynchronously.
 */
using System;
using System.IO;
using System.Threading.Tasks;

using Champ.Core;

namespace AlnoTro.MAUI7.FileStorage
{
    public interface IFile : IFileSystemObject
    {
        String Extension { get;  }
        Int64 Length { get;  }

        DateTimeOffset LastWriteTime { get; }

        Task<AsyncResult> Delete();

        Task<AsyncResult<System.IO.FileInfo>> ToFileInfo();
    }
}
