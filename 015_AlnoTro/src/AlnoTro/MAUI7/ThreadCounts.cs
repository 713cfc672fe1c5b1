namespace AlnoTro.MAUI7
{
    /// <summary>
    /// Maximum Number of threads to use when processing data
    /// </summary>
    public enum ThreadCounts
    {
        /// <summary>
        /// Use the Server Default
        /// </summary>
        Default = 0,

        /// <summary>
        /// Use 1 thread
        /// </summary>
        _01 = 1,

        /// <summary>
        /// Use 2 threads
        /// </summary>
        _02 = 2,

        /// <summary>
        /// Use 3 threads
        /// </summary>
        _03 = 3,

        /// <summary>
        /// Use 4 threads
        /// </summary>
        _04 = 4,

        /// <summary>
        /// Use 5 threads
        /// </summary>
        _05 = 5,

        /// <summary>
        /// Use 6 threads
        /// </summary>
        _06 = 6,

        /// <summary>
        /// Use 7 threads
        /// </summary>
        _07 = 7,

        /// <summary>
        /// Use 8 threads
        /// </summary>
        _08 = 8,

        /// <summary>
        /// Use 9 threads
        /// </summary>
        _09 = 9,

        /// <summary>
        /// Use 10 threads
        /// </summary>
        _10 = 10,

        /// <summary>
        /// Use 11 threads
        /// </summary>
        _11 = 11,

        /// <summary>
        /// Use 12 threads
        /// </summary>
        _12 = 12
    }
}
