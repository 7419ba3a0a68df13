/*
 * Checks the two locked caches. In the process cache, an empty cache or an unknown ID gives null,
 * a duplicate ID returns the entry added first, and changing a returned object leaves the cached
 * one alone. In the skip list, adding the same entry twice does no harm, matching is
 * case-sensitive and needs the same action type, and RemoveAll empties it.
 */
using Xunit;

namespace FileFilter.Tests
{
	public class CacheTests
	{
		[Fact]
		public void ProcessCacheGivesACopyOfTheUser()
		{
			var cache = new _ProcessCacheClass();
			Assert.Null(cache.GetUserByProcessID(1));
			cache.Add(new FileFilterModule._GetProcessUserResult { ProcessID = 10, ProcName = "word.exe", SID = "S-1-A", UserName = "alice" });
			cache.Add(new FileFilterModule._GetProcessUserResult { ProcessID = 10, ProcName = "other.exe", SID = "S-1-B", UserName = "bob" });
			var user = cache.GetUserByProcessID(10);
			Assert.Equal("alice", user.UserName);
			Assert.Equal("S-1-A", user.SID);
			user.UserName = "changed";
			Assert.Equal("alice", cache.GetUserByProcessID(10).UserName);
			Assert.Null(cache.GetUserByProcessID(11));
			cache.RemoveAll();
			Assert.Null(cache.GetUserByProcessID(10));
		}

		[Fact]
		public void FilesToSkipMatchesNameAndActionType()
		{
			var skip = new _FilesToSkipClass();
			Assert.False(skip.Contain("a.txt", common._Rule2Condition.Contain));
			skip.Add("a.txt", common._Rule2Condition.Contain);
			skip.Add("a.txt", common._Rule2Condition.Contain);
			Assert.True(skip.Contain("a.txt", common._Rule2Condition.Contain));
			Assert.False(skip.Contain("A.TXT", common._Rule2Condition.Contain));
			Assert.False(skip.Contain("a.txt", common._Rule2Condition.FileRead));
			skip.RemoveAll();
			Assert.False(skip.Contain("a.txt", common._Rule2Condition.Contain));
		}
	}
}
