/*
 * Fixed Guid identifiers for the default node types. They cover a settings node, folder and item
 * pairs for connections, applications, credentials and favorites, and sessions listed beside
 * connections.
 */
using System;

namespace CloudAdminAPI.BaseIds {

	/// <summary>
	/// Defines the default node types for the console.
	/// </summary>
	public class NodeTypeIds
	{
		 public static Guid Settings = new Guid("0CD67BEB-4A79-48AE-8519-E6D4738D7CB2");

		 public static Guid FolderConnections = new Guid("09EDDA48-3DD6-42D6-861C-9D34ED72497D");
		 public static Guid Connection = new Guid("6571EF77-59AE-4D4F-ABA4-C76082BF2508");
		 public static Guid Session = new Guid("715E484C-AB9E-46FA-A514-EEE1587CE07F");

		 public static Guid FolderApplications = new Guid("0BC4CB7E-1F94-438F-9777-628A28260BD1");
		 public static Guid Application = new Guid("DBC876E6-34A8-4075-A5B9-7864234B4A90");

		 public static Guid FolderCredentials = new Guid("06952E90-F9E1-4243-BA07-632C56AB05DC");
		 public static Guid Credential = new Guid("72F55479-7311-4DA2-8505-4242E4CB4F1B");

		 /// <summary>
		 /// These values are not readonly, so assigning one changes it for every later reader in
		 /// the process.
		 /// </summary>
		 public static Guid FavoritesFolder = new Guid("0C754856-E7D5-4620-8EED-DBC9279956D1");
		 public static Guid FavoritesLink = new Guid("DF42DE32-199D-4E38-82C6-2AB91C75A088");

	}
}
