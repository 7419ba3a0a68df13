/*
 * Defines two plain data holders, one for a removable drive and one for a rule record, plus two
 * caches guarded by ReaderWriterLockSlim. One cache maps process IDs to user details and the other
 * lists filenames to skip for a given condition type. Lookups take the shared read lock, so many
 * can run at once, while Add and RemoveAll take the exclusive write lock.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic.CompilerServices;
using System.Threading;
namespace FileFilter
{
	/// <summary>
	/// Pairs a drive letter with its VidPid string and does no validation of either value.
	/// </summary>
	internal class RemovableDeviceClass
	{
		private string _DriveLetter;
		private string _VidPid;
		public RemovableDeviceClass()
		{
		}
		public string DriveLetter
		{
			get
			{
				return this._DriveLetter;
			}
			set
			{
				this._DriveLetter = value;
			}
		}
		public string VidPid
		{
			get
			{
				return this._VidPid;
			}
			set
			{
				this._VidPid = value;
			}
		}
	}
	internal class _Rule2List
	{
		private int _UserID;
		private common._Rule2ActionType _ActionType;
		private common._Rule2ConditionMode _ConditionsMode;
		private List<common._Rule2ConditionObject> _Conditions;
		private int _RuleID;
		private string _RuleName;
		private bool _RaspCondition;
		private List<common._DayZ> _Rasp;
		private string _StringParam1;
		private common._Rule2ObjectType _ObjectType;
		/// <summary>
		/// Conditions starts as an empty list so callers can append at once; Rasp gets no list here
		/// and stays null until it is assigned.
		/// </summary>
		public _Rule2List()
		{
			this.Conditions = new List<common._Rule2ConditionObject>();
		}
		internal int UserID
		{
			get
			{
				return this._UserID;
			}
			set
			{
				this._UserID = value;
			}
		}
		internal common._Rule2ActionType ActionType
		{
			get
			{
				return this._ActionType;
			}
			set
			{
				this._ActionType = value;
			}
		}
		internal common._Rule2ConditionMode ConditionsMode
		{
			get
			{
				return this._ConditionsMode;
			}
			set
			{
				this._ConditionsMode = value;
			}
		}
		internal List<common._Rule2ConditionObject> Conditions
		{
			get
			{
				return this._Conditions;
			}
			set
			{
				this._Conditions = value;
			}
		}
		internal int RuleID
		{
			get
			{
				return this._RuleID;
			}
			set
			{
				this._RuleID = value;
			}
		}
		internal string RuleName
		{
			get
			{
				return this._RuleName;
			}
			set
			{
				this._RuleName = value;
			}
		}
		internal bool RaspCondition
		{
			get
			{
				return this._RaspCondition;
			}
			set
			{
				this._RaspCondition = value;
			}
		}
		internal List<common._DayZ> Rasp
		{
			get
			{
				return this._Rasp;
			}
			set
			{
				this._Rasp = value;
			}
		}
		internal string StringParam1
		{
			get
			{
				return this._StringParam1;
			}
			set
			{
				this._StringParam1 = value;
			}
		}
		internal common._Rule2ObjectType ObjectType
		{
			get
			{
				return this._ObjectType;
			}
			set
			{
				this._ObjectType = value;
			}
		}
	}
	/// <summary>
	/// Process-to-user cache; entries are found by ProcessID and are never replaced, only cleared
	/// all together by RemoveAll.
	/// </summary>
	internal class _ProcessCacheClass
	{
		private ReaderWriterLockSlim cacheLock;
		private List<FileFilterModule._GetProcessUserResult> Items;
		public _ProcessCacheClass()
		{
			this.cacheLock = new ReaderWriterLockSlim();
			this.Items = new List<FileFilterModule._GetProcessUserResult>();
		}
		/// <summary>
		/// Returns null when the cache is empty or no entry has this ProcessID; if several entries
		/// share the ID, Find yields the first one added.
		/// </summary>
		internal FileFilterModule._GetProcessUserResult GetUserByProcessID(int ProcessID)
		{
			// This early exit reads Items without taking the lock, so an empty cache skips the
			// locking entirely.
			if (this.Items == null || this.Items.Count == 0)
			{
				return null;
			}
			try
			{
				this.cacheLock.EnterReadLock();
				FileFilterModule._GetProcessUserResult item = this.Items.Find(m => m.ProcessID == ProcessID);
				if (item != null)
				{
					// Hands back a new object with the four fields copied, so a caller editing the
					// result does not change the cached entry.
					return new FileFilterModule._GetProcessUserResult
					{
						ProcessID = item.ProcessID,
						ProcName = item.ProcName,
						SID = item.SID,
						UserName = item.UserName
					};
				}
			}
			finally
			{
				this.cacheLock.ExitReadLock();
			}
			return null;
		}
		internal void RemoveAll()
		{
			try
			{
				this.cacheLock.EnterWriteLock();
				this.Items.Clear();
			}
			finally
			{
				this.cacheLock.ExitWriteLock();
			}
		}
		internal void Add(FileFilterModule._GetProcessUserResult _User)
		{
			try
			{
				this.cacheLock.EnterWriteLock();
				this.Items.Add(_User);
			}
			finally
			{
				this.cacheLock.ExitWriteLock();
			}
		}
	}
	/// <summary>
	/// Skip list keyed by the pair of filename and condition type, so one filename can be stored
	/// once for each type.
	/// </summary>
	internal class _FilesToSkipClass
	{
		private ReaderWriterLockSlim cacheLock;
		private List<FileFilterModule._RulesSkipFilenames> Items;
		public _FilesToSkipClass()
		{
			this.cacheLock = new ReaderWriterLockSlim();
			this.Items = new List<FileFilterModule._RulesSkipFilenames>();
		}
		internal void RemoveAll()
		{
			try
			{
				this.cacheLock.EnterWriteLock();
				this.Items.Clear();
			}
			finally
			{
				this.cacheLock.ExitWriteLock();
			}
		}
		internal bool Contain(string filename, common._Rule2Condition actiontype)
		{
			bool result = false;
			try
			{
				this.cacheLock.EnterReadLock();
				// CompareString with false does a binary comparison, so the match is
				// case-sensitive: "A.txt" does not match "a.txt".
				if (this.Items.Find(m => m.ActionType == actiontype && Operators.CompareString(m.Filename, filename, false) == 0) != null)
				{
					result = true;
				}
			}
			finally
			{
				this.cacheLock.ExitReadLock();
			}
			return result;
		}
		/// <summary>
		/// Adds the pair only if it is not already present; adding "a.txt" twice with the same type
		/// leaves one entry.
		/// </summary>
		internal void Add(string Filename, common._Rule2Condition ActionType)
		{
			// Contain takes and releases the read lock before the write lock is entered, because
			// one thread cannot hold both locks of this kind at once.
			if (!this.Contain(Filename, ActionType))
			{
				try
				{
					this.cacheLock.EnterWriteLock();
					this.Items.Add(new FileFilterModule._RulesSkipFilenames
					{
						Filename = Filename, 
						ActionType = ActionType
					});
				}
				finally
				{
					this.cacheLock.ExitWriteLock();
				}
			}
		}
	}
}
