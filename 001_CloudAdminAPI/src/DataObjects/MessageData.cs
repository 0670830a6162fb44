/*
 * A timestamped message with a type, header, content and details that sorts newest first and
 * formats itself as one text line.
 */
using System;
using CloudAdminAPI.Access;

namespace CloudAdminAPI.DataObjects {

	public class MessageData : System.IComparable
	{
		 public DateTime TimestampUtc;
		 public DateTime Timestamp {
		  get {
		   return TimestampUtc.ToLocalTime();
		  }
		 }

		 public MessageTypes MessageType;
		 public string Header;
		 public string Content;
		 public string Details;

		#region IComparable Members

		public int CompareTo(object obj) {
			MessageData x = (MessageData)obj;

			// Comparing the other object's time to this one's reverses the order, so a sort puts
			// the newest message first.
			return x.TimestampUtc.CompareTo(TimestampUtc);
		}

		#endregion

		public override string ToString() {
			// Each result starts with a newline, so appended messages come out one per line; empty
			// parts are skipped.
			string s = Environment.NewLine;

			s += this.Timestamp.ToShortDateString() + " " + this.Timestamp.ToShortTimeString() + ": ";
			s += this.MessageType.ToString();

			if (!string.IsNullOrEmpty(this.Header)) {
				s += " - " + this.Header;
			}

			if (!string.IsNullOrEmpty(this.Content)) {
				s += " - " + this.Content;
			}

			if (!string.IsNullOrEmpty(this.Details)) {
				s += " - " + this.Details;
			}

			return s;
		}
	}
}
