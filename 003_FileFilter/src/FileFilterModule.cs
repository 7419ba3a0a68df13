/*
 * Two plain records: a process's ID, name, SID and user, cached by _ProcessCacheClass, and a file
 * name with its condition, kept by _FilesToSkipClass.
 */
namespace FileFilter
{
	internal static class FileFilterModule
	{
		internal class _GetProcessUserResult
		{
			public int ProcessID { get; set; }
			public string ProcName { get; set; }
			public string SID { get; set; }
			public string UserName { get; set; }
		}
		internal class _RulesSkipFilenames
		{
			public string Filename { get; set; }
			public common._Rule2Condition ActionType { get; set; }
		}
	}
}
