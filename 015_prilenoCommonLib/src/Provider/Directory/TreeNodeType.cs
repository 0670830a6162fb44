namespace CommonHelper.Directory
{
	/// <summary>
	/// Enumaration TreeNodeType.
	/// </summary>
	public enum TreeNodeType : int
	{
		/// <summary>
		/// USER
		/// </summary>
		USER = 0,
		/// <summary>
		/// OU
		/// </summary>
		OU = 1,
		/// <summary>
		/// GROUP
		/// </summary>
		GROUP = 2,
		/// <summary>
		/// ROOT
		/// </summary>
		ROOT = 3,
		/// <summary>
		/// COMPUTER
		/// </summary>
		COMPUTER = 4,
		/// <summary>
		/// DOMAIN
		/// </summary>
		DOMAIN = 5,
		/// <summary>
		/// ERROR
		/// </summary>
		ERROR = 6,
		/// <summary>
		/// PREWAIT
		/// </summary>
		PREWAIT = 7,
		/// <summary>
		/// WAIT
		/// </summary>
		WAIT = 8,
		/// <summary>
		/// DUMMY
		/// </summary>
		DUMMY = 9
	}
}
