using Xunit;

// The designer keeps its state in shared (static) members, as in the Act! host: one test at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
