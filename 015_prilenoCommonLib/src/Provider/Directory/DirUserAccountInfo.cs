using System;

namespace CommonHelper.Directory
{
	/// <summary>
	/// This class fetches all important properties from a user-DirectoryEntry
	/// every time a property changes, full new object must be created
	/// </summary>
	[Serializable()]
	public class DirUserAccountInfo
	{
			/// <summary>
			/// timestamp: client login time
			/// </summary>
			public DateTime _01_fromLoginSession;
			/// <summary>
			/// account setting: maximum password age
			/// </summary>
			public int _02_maxPwdAge;
			/// <summary>
			/// account info: last set property
			/// </summary>
			public long _03_pwdLastSet;
			/// <summary>
			/// account setting: pwd expires?
			/// </summary>
			public bool _04_pwdNeverExpires;
			/// <summary>
			/// user setting: must change pwd at next login?
			/// </summary>
			public bool _05_mustSetNextLogon;
			/// <summary>
			/// account setting: account disabled?
			/// </summary>
			public bool _06_accountDisabled;
			/// <summary>
			/// account info: account locked out?
			/// </summary>
			public bool _07_accountLockedOut;
			/// <summary>
			/// account info: account expired?
			/// </summary>
			public bool _08_accountExpired;
			/// <summary>
			/// user setting: cannot change password?
			/// </summary>
			public bool _09_cannotChangePwd;
			/// <summary>
			/// pwd expired?
			/// </summary>
			public bool _10_pwdExpired;
			/// <summary>
			/// timeSpan until pwd expires
			/// </summary>
			public TimeSpan _11_pwdExpTimeSpan;
		}
}
