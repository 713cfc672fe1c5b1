using System;

// Holders of the part's hidden strings. The strings themselves are not in the project: each holder gives a
// placeholder made from the id it is asked for.
namespace j
{
    internal static class bu
    {
        public static string uoj(int id) => "[uoj:" + id + "]";
    }
}

namespace TeldaFen.Grid
{
    internal sealed class StringTable
    {
        public static readonly StringTable defaultInstance = new StringTable();

        public T Get<T>(int id) => (T)Convert.ChangeType("[StringTable:" + id + "]", typeof(T));
    }
}

namespace TeldaFen.Grid
{
    internal static class RSEngine
    {
        public static string cObnxlyc(int id) => "[cObnxlyc:" + id + "]";
    }
}
