/*
 * Serializable log entry whose LogId alone decides equality and hashing, sorted newest first by
 * Timestamp.
 */
using System;

namespace CloudAdminAPI.Interfaces {
	[Serializable]
	public class LogItem : IComparable
	{
		public Guid LogId;
		public LogTypes LogType;
		public DateTime Timestamp;  // Original Log Timestamp
		/// <summary>
		/// Marked NonSerialized, so this flag is back to false after deserialization.
		/// </summary>
		[NonSerialized]
		public bool SetTimestampByCode = false;
		public Guid ItemId;  // 'Node' / Item the Log is associated to
		public string Username = String.Empty;
		public string ItemName = String.Empty;
		public string Computername = String.Empty;
		public string Details = String.Empty;

		public override bool Equals(object obj) {
			if (typeof(LogItem).IsInstanceOfType(obj) == false) {
				return false;
			}

			return this.LogId == ((LogItem)obj).LogId;
		}

		public override int GetHashCode() {
			return this.LogId.GetHashCode();
		}
   
		#region IComparable Members

		public int CompareTo(object obj) {
			LogItem y = obj as LogItem;

			// Multiplying by -1 reverses the timestamp order, so newer entries sort first. A null
			// or non-LogItem argument leaves y null and throws here.
			return this.Timestamp.CompareTo(y.Timestamp) * -1;
		}

		#endregion
	}
}
