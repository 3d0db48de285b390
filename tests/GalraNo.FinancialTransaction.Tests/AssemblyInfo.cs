using Xunit;

// The vendor loader changes the process working directory and the database tests share their tables:
// the classes run one after another.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
