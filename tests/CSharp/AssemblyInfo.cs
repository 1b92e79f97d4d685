[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]
[assembly: Xunit.TestCollectionOrderer("Tests.ByNameCollectionOrderer", "Tests.CSharp")]

namespace Tests
{
    /// <summary>
    /// Runs the test collections in name order, so the feed tests (007) run before 027's trading
    /// session connects to the same feed: 007 keeps its link flags in statics, and one session's
    /// traffic would hide another's dropped link.
    /// </summary>
    public class ByNameCollectionOrderer : Xunit.ITestCollectionOrderer
    {
        public System.Collections.Generic.IEnumerable<Xunit.Abstractions.ITestCollection> OrderTestCollections(
            System.Collections.Generic.IEnumerable<Xunit.Abstractions.ITestCollection> collections)
        {
            return System.Linq.Enumerable.OrderBy(collections, c => c.DisplayName, System.StringComparer.Ordinal);
        }
    }
}
