/*
 * Members that files and directories share: icon, short and full names, an existence flag, and an
 * async Refresh.
 */
using System;
using System.Threading.Tasks;

namespace AlnoTro.MAUI7.FileStorage
{
    public interface IFileSystemObject
    {
        String Icon { get; }
        string Name { get;  }
        string FullName { get;  }
        bool Exists { get;  }

        Task Refresh();
    }
}
