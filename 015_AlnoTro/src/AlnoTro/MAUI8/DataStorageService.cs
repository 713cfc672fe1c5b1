using Google.Apis.Gmail.v1;
using AlnoTro.MAUI8.exceptions;
using SQLite;
using System.Text.Json;

#if WINDOWS
using Microsoft.Windows.AppLifecycle;
using Windows.AI.MachineLearning;
using Windows.Globalization;
using Windows.Storage;
using WinRT;
#endif

namespace AlnoTro.MAUI8
{
    public partial class DataStorageService
    {
    }
}
