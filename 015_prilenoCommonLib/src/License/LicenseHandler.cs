using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Soap;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
using prileno.CommonLib.Helper;

namespace CommonHelper.License
{
	/// <summary>
	/// Summary description for LicenseHandler.
	/// </summary>
	public class LicenseHandler
	{
		// Placeholder for the RSA modulus of the license signing key.
		private static byte[] LIC_PUBKEY = new byte[256];
		private static byte[] LIC_EXP = new byte[] {
													   0x01, 0x00, 0x01
												   };

		/// <summary>
		/// String, Path to a WebApp, which could be specified at runtime - this is needed for ASPX-Pages
		/// </summary>
		public static string WebAppFolder = string.Empty;


		/// <summary>
		/// Generates a LicenseFile from a Licenseobject 
		/// </summary>
		/// <param name="license">The license to parse</param>
		/// <returns>The complete Xml-Document</returns>
		public static XmlDataDocument generateLicenseFile(LicenseClass license)
		{
			Stream xsdStream = Assembly.GetExecutingAssembly().GetManifestResourceStream("prileno.CommonLib.License.License.xsd");
			try
			{
				// The schema is read from an embedded resource, so it must stay embedded under
				// this exact name.
				XmlDataDocument licDoc = new XmlDataDocument();
				StringBuilder sb = new StringBuilder(2024);

				sb.Append("<LicenseInfo>");
				if (license.Company.Length > 0)
				{
					// Company and Comment are escaped here and unescaped with
					// ReplaceSpecialCharsBack on read. The other text fields go in raw, so they
					// must not contain XML markup characters.
					sb.Append("<Company>" + XmlHelper.ReplaceSpecialChars(license.Company) + "</Company>");
				}
				if (license.Comment.Length > 0)
				{
					sb.Append("<Comment>" + XmlHelper.ReplaceSpecialChars(license.Comment) + "</Comment>");
				}
				if (license.vCustomerId.Length > 0)
				{
					sb.Append("<vCustomerId>" + license.vCustomerId + "</vCustomerId>");
				}
				if (license.wCustomerId.Length > 0)
				{
					sb.Append("<wCustomerId>" + license.wCustomerId + "</wCustomerId>");
				}
				if (license.Version.Length > 0)
				{
					sb.Append("<Version>" + license.Version + "</Version>");
				}
				if (!license.Created.Equals(DateTime.MinValue))
				{
					sb.Append("<CreateDate>" + license.Created.ToString("dd.MM.yyyy") + "</CreateDate>");
				}
				if (license.CreatedBy.Length > 0)
				{
					sb.Append("<CreatedBy>" + license.CreatedBy + "</CreatedBy>");
				}
				sb.Append("<ProductType>" + license.ProdLicType.ToString() + "</ProductType>");
				// int.MaxValue and DateTime.MaxValue mean "no limit". Such values are left out of
				// the file, and readLicense maps a missing element back to the same sentinel, so
				// the round trip keeps them.
				if (!license.ExpireDays.Equals(int.MaxValue))
				{
					sb.Append("<ExpireDays>" + license.ExpireDays + "</ExpireDays>");
				}
				if (!license.ExpireDate.Equals(DateTime.MaxValue))
				{
					sb.Append("<ExpireDate>" + license.ExpireDate.ToString("dd.MM.yyyy") + "</ExpireDate>");
				}
				if (license.EvalLicense)
				{
					sb.Append("<EvalLicense>true</EvalLicense>");
				}
				// Maintenance dates for a cloud component are written only when it has at least
				// one user. A date equal to MinValue or MaxValue counts as unset and is left out.
				if (license.CloudShaperUsers > 0)
				{
					sb.Append("<CloudShaperUsers>" + license.CloudShaperUsers.ToString() + "</CloudShaperUsers>");
					if (license.CloudShaperMaintenanceStart != DateTime.MaxValue && license.CloudShaperMaintenanceStart != DateTime.MinValue)
					{
						sb.Append("<CloudShaperMaintenanceStart>" + license.CloudShaperMaintenanceStart.ToString("dd.MM.yyyy") + "</CloudShaperMaintenanceStart>");
					}
					if (license.CloudShaperMaintenanceEnd != DateTime.MaxValue && license.CloudShaperMaintenanceEnd != DateTime.MinValue)
					{
						sb.Append("<CloudShaperMaintenanceEnd>" + license.CloudShaperMaintenanceEnd.ToString("dd.MM.yyyy") + "</CloudShaperMaintenanceEnd>");
					}
				}
				if (license.CloudRobotUsers > 0)
				{
					sb.Append("<CloudRobotUsers>" + license.CloudRobotUsers.ToString() + "</CloudRobotUsers>");
					if (license.CloudRobotMaintenanceStart != DateTime.MaxValue && license.CloudRobotMaintenanceStart != DateTime.MinValue)
					{
						sb.Append("<CloudRobotMaintenanceStart>" + license.CloudRobotMaintenanceStart.ToString("dd.MM.yyyy") + "</CloudRobotMaintenanceStart>");
					}
					if (license.CloudRobotMaintenanceEnd != DateTime.MaxValue && license.CloudRobotMaintenanceEnd != DateTime.MinValue)
					{
						sb.Append("<CloudRobotMaintenanceEnd>" + license.CloudRobotMaintenanceEnd.ToString("dd.MM.yyyy") + "</CloudRobotMaintenanceEnd>");
					}
				}
				if (license.CloudCockpitUsers > 0)
				{
					sb.Append("<CloudCockpitUsers>" + license.CloudCockpitUsers.ToString() + "</CloudCockpitUsers>");
					if (license.CloudCockpitMaintenanceStart != DateTime.MaxValue && license.CloudCockpitMaintenanceStart != DateTime.MinValue)
					{
						sb.Append("<CloudCockpitMaintenanceStart>" + license.CloudCockpitMaintenanceStart.ToString("dd.MM.yyyy") + "</CloudCockpitMaintenanceStart>");
					}
					if (license.CloudCockpitMaintenanceEnd != DateTime.MaxValue && license.CloudCockpitMaintenanceEnd != DateTime.MinValue)
					{
						sb.Append("<CloudCockpitMaintenanceEnd>" + license.CloudCockpitMaintenanceEnd.ToString("dd.MM.yyyy") + "</CloudCockpitMaintenanceEnd>");
					}
				}
				if (license.CloudAdminUsers > 0)
				{
					sb.Append("<CloudAdminUsers>" + license.CloudAdminUsers.ToString() + "</CloudAdminUsers>");
				}
				// These are written under the element names vMaintenanceStart and vMaintenanceEnd,
				// which are the names readLicense looks up.
				if (license.MaintenanceStart != DateTime.MaxValue)
				{
					sb.Append("<vMaintenanceStart>" + license.MaintenanceStart.ToString("dd.MM.yyyy") + "</vMaintenanceStart>");
				}
				if (license.MaintenanceEnd != DateTime.MaxValue)
				{
					sb.Append("<vMaintenanceEnd>" + license.MaintenanceEnd.ToString("dd.MM.yyyy") + "</vMaintenanceEnd>");
				}

				sb.Append("</LicenseInfo>");
				// The schema is loaded into the DataSet before the XML, so the elements are mapped
				// to typed tables as they load. A malformed or unknown element surfaces here and
				// is wrapped in the ApplicationException below.
				licDoc.DataSet.ReadXmlSchema(xsdStream);
				StringReader sr = new StringReader(sb.ToString());
				licDoc.Load(sr);
				sr.Close();
				return licDoc;
			}
			catch (Exception ex)
			{
				throw new ApplicationException("Error generating Licensefile", ex);
			}
			finally
			{
				if (xsdStream != null)
				{
					xsdStream.Close();
				}
			}
		}

		/// <summary>
		/// Overloaded, parses a stream
		/// </summary>
		/// <param name="xmlFile">File containing a valid VADS License Xml-Document</param>
		/// <returns>True, if correct certified, otherwise false</returns>
		public static bool verifyLicense(Stream xmlFile)
		{
			StreamReader sr = new StreamReader(xmlFile);
			try
			{
				// The whole stream is read into a string, and the reader closes the stream after
				// use.
				return verifyLicense(sr.ReadToEnd());
			}
			finally
			{
				sr.Close();
			}
		}

		/// <summary>
		/// Overloaded, checks if a license is valid (SigningHash)
		/// </summary>
		/// <param name="xmlDoc">File containing a valid VADS License Xml-Document</param>
		/// <returns>True, if correct certified, otherwise false</returns>
		public static bool verifyLicense(string xmlDoc)
		{
			XmlDocument licDoc = new XmlDocument();
			licDoc.LoadXml(xmlDoc);

			XmlNode n = licDoc.SelectSingleNode("descendant::LicenseInfo");
			XmlNode hash = licDoc.SelectSingleNode("descendant::LicenseHash");

			// Create a new CspParameters object to specify
			// a key container.
			CspParameters cspParams = new CspParameters();
			// The machine key store lets this run under service accounts that have no loaded user
			// profile.
			cspParams.Flags = CspProviderFlags.UseMachineKeyStore;

			RSACryptoServiceProvider RSA = new RSACryptoServiceProvider(cspParams);

			try
			{
				RSAParameters param = new RSAParameters();
				// The public key is built only from these two static arrays, so no key material is
				// read from the machine store.
				param.Exponent = LicenseHandler.LIC_EXP;
				param.Modulus = LicenseHandler.LIC_PUBKEY;
				RSA.ImportParameters(param);

				byte[] dataToVerify;
				byte[] encSignHash;
				// The signature covers only the inner XML of LicenseInfo, not the element itself
				// or anything outside it. A change in whitespace or entity escaping inside
				// LicenseInfo after signing makes verification fail.
				dataToVerify = Encoding.Default.GetBytes(n.InnerXml);
				// LicenseHash holds the signature as Base64 text. If this node or LicenseInfo is
				// missing, the dereference throws and the exception is logged and rethrown, so
				// verification never returns false for that case.
				encSignHash = Convert.FromBase64String(hash.InnerXml);

				return RSA.VerifyData(dataToVerify, new SHA1CryptoServiceProvider(), encSignHash);
			}
			catch (Exception e)
			{
				// The error is written to the event log under the "selbeTix" source before being passed
				// on to the caller.
				System.Diagnostics.EventLog.WriteEntry("selbeTix", e.Message + "\\r\\n" + e.StackTrace);
				throw e;
			}
			finally
			{
				// Clear the key.
				RSA.Clear();
			}
		}

		/// <summary>
		/// Overloaded, parses a stream, no XML-Validation!
		/// </summary>
		/// <param name="xmlFile">File containing a valid VADS License Xml-Document</param>
		/// <returns>A <see cref="LicenseClass"/> object with the license information.</returns>
		public static LicenseClass readLicense(Stream xmlFile)
		{
			StreamReader sr = new StreamReader(xmlFile);
			try
			{
				return readLicense(sr.ReadToEnd());
			}
			finally
			{
				sr.Close();
			}
		}

		/// <summary>
		/// Sets the Bomb information to the license.
		/// We need to return the Xml for serialzing.
		/// If you want to retrieve the TimeBomb out of the license, use the
		/// <see cref="GetTimeBombInfoFromLicense"/> Method.
		/// </summary>
		/// <param name="xmlDoc">License Document</param>
		/// <param name="bomb">TimeBomb Document</param>
		/// <returns>New XmlDocument with the time bomb information </returns>
		public static string SetTimeBombInfoToLicense(string xmlDoc, TimeBomb bomb)
		{
			XmlDataDocument licDoc = new XmlDataDocument();
			licDoc.LoadXml(xmlDoc);

			XmlNode timeBombNode = licDoc.SelectSingleNode("descendant::LicenseDate");
			if (timeBombNode == null)
			{
				timeBombNode = licDoc.CreateNode(XmlNodeType.Element, "LicenseDate", String.Empty);
				// A missing LicenseDate is appended to the root element, which must be named
				// License. If it is not, SelectSingleNode returns null here.
				licDoc.SelectSingleNode("License").AppendChild(timeBombNode);
			}

			// Actually, we could write the soap as this kind of xml, not explicitly as string.
			// But for simplicity reasons, I have this as a soap string serialized object.
			timeBombNode.InnerXml = TimeBomb.EncryptAndGetString(bomb);

			return licDoc.OuterXml;
		}

		/// <summary>
		/// Reads the TimeBomb out of the passed xml license
		/// and returns an newly instantiated TimeBomb.
		/// </summary>
		/// <param name="xmlDoc">The license Xml containing the encrypted TimeBomb.</param>
		/// <returns>A <see cref="TimeBomb"/> if exists, otherwise null.</returns>
		public static TimeBomb GetTimeBombInfoFromLicense(string xmlDoc)
		{
			XmlDataDocument licDoc = new XmlDataDocument();
			licDoc.LoadXml(xmlDoc);

			// A license without LicenseDate yields null, which tells callers that no install or
			// logon record exists yet.
			XmlNode timeBombNode = licDoc.SelectSingleNode("descendant::LicenseDate");
			if (timeBombNode == null)
				return null;

			// Actually, we could write the soap as this kind of xml, not explicitly as string.
			// But for simplicity reasons, I have this as a soap string serialized object.
			return TimeBomb.DecryptAndGetClass(timeBombNode.InnerXml);
		}

		/// <summary>
		/// Reads the license from an Xml string.
		/// </summary>
		/// <param name="xmlDoc">The Xml file to parse</param>
		/// <returns>A <see cref="LicenseClass"/> object with the license information.</returns>
		public static LicenseClass readLicense(string xmlDoc)
		{
			Stream xsdStream = null;
			string dbgstr = string.Empty;
			try
			{
				xsdStream = Assembly.GetExecutingAssembly().GetManifestResourceStream("prileno.CommonLib.License.License.xsd");
				string version = string.Empty;
				XmlDataDocument licDoc = new XmlDataDocument();
				licDoc.DataSet.ReadXmlSchema(xsdStream);
				licDoc.LoadXml(xmlDoc);

				XmlNode n = licDoc.SelectSingleNode("descendant::LicenseInfo");

				// Version, Company, CreateDate and CreatedBy are required. If any of them is
				// absent, SelectSingleNode returns null and the read fails with "Error reading
				// LicenseFile".
				version = n.SelectSingleNode("Version").InnerXml;


				LicenseClass license = new LicenseClass(
					XmlHelper.ReplaceSpecialCharsBack(n.SelectSingleNode("Company").InnerXml),
					n.SelectSingleNode("Comment") == null ? string.Empty :
					XmlHelper.ReplaceSpecialCharsBack(n.SelectSingleNode("Comment").InnerXml),
													 version,
													 ConvertStringDate(n.SelectSingleNode("CreateDate").InnerXml),
													 n.SelectSingleNode("CreatedBy").InnerXml,
													 n.SelectSingleNode("ProductType") == null ? ProductType.Standard : (ProductType)Enum.Parse(typeof(ProductType), n.SelectSingleNode("ProductType").InnerXml, true),
													 new string[] { },
													 n.SelectSingleNode("ExpireDays") == null ? int.MaxValue : Convert.ToInt32(n.SelectSingleNode("ExpireDays").InnerXml),
													 n.SelectSingleNode("ExpireDate") == null ? DateTime.MaxValue : ConvertStringDate(n.SelectSingleNode("ExpireDate").InnerXml),
													 n.SelectSingleNode("EvalLicense") != null && Convert.ToBoolean(n.SelectSingleNode("EvalLicense").InnerXml),
													 ComponentStructure.StandardPlugInDlls);

				// v License IDs
				if (n.SelectSingleNode("vCustomerId") != null)
				{
					license.vCustomerId = n.SelectSingleNode("vCustomerId").InnerXml;
				}
				if (n.SelectSingleNode("wCustomerId") != null)
				{
					license.wCustomerId = n.SelectSingleNode("wCustomerId").InnerXml;
				}

				license.MaintenanceStart = n.SelectSingleNode("vMaintenanceStart") == null ? DateTime.MaxValue : ConvertStringDate(n.SelectSingleNode("vMaintenanceStart").InnerXml);
				license.MaintenanceEnd = n.SelectSingleNode("vMaintenanceEnd") == null ? DateTime.MaxValue : ConvertStringDate(n.SelectSingleNode("vMaintenanceEnd").InnerXml);

				// When ContractDetails is present, its maintenance dates replace the top-level
				// ones. If one of them is missing inside ContractDetails, that date resets to
				// MaxValue even if the top level had it.
				if (n.SelectSingleNode("ContractDetails") != null)
				{
					XmlNode n2 = n.SelectSingleNode("ContractDetails");

					license.MaintenanceStart = n2.SelectSingleNode("vMaintenanceStart") == null ? DateTime.MaxValue : ConvertStringDate(n2.SelectSingleNode("vMaintenanceStart").InnerXml);
					license.MaintenanceEnd = n2.SelectSingleNode("vMaintenanceEnd") == null ? DateTime.MaxValue : ConvertStringDate(n2.SelectSingleNode("vMaintenanceEnd").InnerXml);
				}

				// Cloud settings
				if (n.SelectSingleNode("CloudShaperUsers") != null)
				{
					license.CloudShaperUsers = Convert.ToInt32(n.SelectSingleNode("CloudShaperUsers").InnerXml);
				}
				// Unlike the generator, the reader fills the cloud maintenance dates even when the
				// user count element is absent, so a dated entry with no users still carries its
				// dates.
				license.CloudShaperMaintenanceStart = n.SelectSingleNode("CloudShaperMaintenanceStart") == null ? DateTime.MaxValue : ConvertStringDate(n.SelectSingleNode("CloudShaperMaintenanceStart").InnerXml);
				license.CloudShaperMaintenanceEnd = n.SelectSingleNode("CloudShaperMaintenanceEnd") == null ? DateTime.MaxValue : ConvertStringDate(n.SelectSingleNode("CloudShaperMaintenanceEnd").InnerXml);

				if (n.SelectSingleNode("CloudCockpitUsers") != null)
				{
					license.CloudCockpitUsers = Convert.ToInt32(n.SelectSingleNode("CloudCockpitUsers").InnerXml);
				}
				license.CloudCockpitMaintenanceStart = n.SelectSingleNode("CloudCockpitMaintenanceStart") == null ? DateTime.MaxValue : ConvertStringDate(n.SelectSingleNode("CloudCockpitMaintenanceStart").InnerXml);
				license.CloudCockpitMaintenanceEnd = n.SelectSingleNode("CloudCockpitMaintenanceEnd") == null ? DateTime.MaxValue : ConvertStringDate(n.SelectSingleNode("CloudCockpitMaintenanceEnd").InnerXml);

				if (n.SelectSingleNode("CloudRobotUsers") != null)
				{
					license.CloudRobotUsers = Convert.ToInt32(n.SelectSingleNode("CloudRobotUsers").InnerXml);
				}
				license.CloudRobotMaintenanceStart = n.SelectSingleNode("CloudRobotMaintenanceStart") == null ? DateTime.MaxValue : ConvertStringDate(n.SelectSingleNode("CloudRobotMaintenanceStart").InnerXml);
				license.CloudRobotMaintenanceEnd = n.SelectSingleNode("CloudRobotMaintenanceEnd") == null ? DateTime.MaxValue : ConvertStringDate(n.SelectSingleNode("CloudRobotMaintenanceEnd").InnerXml);

				if (n.SelectSingleNode("CloudAdminUsers") != null)
				{
					license.CloudAdminUsers = Convert.ToInt32(n.SelectSingleNode("CloudAdminUsers").InnerXml);
				}



				return license;
			}
			catch (Exception ex)
			{
				if (string.IsNullOrEmpty(dbgstr))
				{
					throw new ApplicationException("Error reading LicenseFile", ex);
				}
				else
				{
					throw new ApplicationException("Error reading LicenseFile - Module: " + dbgstr, ex);
				}
			}
			finally
			{
				if (xsdStream != null)
				{
					xsdStream.Close();
				}
			}
		}

		/// <summary>
		/// Converts a date with format dd.mm.yyyy to a System.DateTime object
		/// </summary>
		/// <param name="dateString">Date in format dd.mm.yyyy</param>
		/// <returns>A DateTime object</returns>
		internal static DateTime ConvertStringDate(string dateString)
		{
			// Takes fixed positions, so the string must be exactly in the "dd.MM.yyyy" layout the
			// generator writes; for example "31.12.2020" gives year 2020, month 12, day 31. The
			// time is set to 23:59:59.999 UTC, so a date read from the license covers the whole of
			// that day.
			return new DateTime(Convert.ToInt32(dateString.Substring(6, 4)), Convert.ToInt32(dateString.Substring(3, 2)), Convert.ToInt32(dateString.Substring(0, 2)), 23, 59, 59, 999, DateTimeKind.Utc);
		}
	}

	/// <summary>
	/// Supplements a license file with additional modules and the version number
	/// </summary>
	public class LicenseModule
	{
		private string m_DllName;
		private string m_UniqueName;
		private string m_Version;
		private string m_Comment;
		private int[][] m_MaxObjectsFromType;
		private int m_NamedUsers;
		private int m_ConcurrentUsers;
		private bool m_EvalLicense;
		private ProductType m_ProductType = ProductType.Enterprise;

		/// <summary>
		/// Constructor, all arguments, so that the license check can be performed even with the dll not a part of the framework version.
		/// </summary>
		/// <param name="dllName">Name of the DLL containing the object</param>
		/// <param name="uniqueName">Unique name/id of all objects (createObjectId)</param>
		/// <param name="version">Contains the version of the asset</param>
		/// <param name="comment">Comment for the entry</param>
		/// <param name="objectsFromType">An array of object type ids and the "allowed amount" of objects this type can have</param>
		/// <param name="namedUsers">Amount of allowed named users</param>
		/// <param name="concurrentUsers">Amount of allowed concurrent users</param>
		/// <param name="evalLicense">Specifies wether the license is an evaluation license with limited time to run</param>
		public LicenseModule(string dllName,
							 string uniqueName,
							 string version,
							 string comment,
							 int[][] objectsFromType,
							 int namedUsers,
							 int concurrentUsers,
							 bool evalLicense, ProductType productType)
		{
			m_DllName = dllName;
			m_UniqueName = uniqueName;
			m_Version = version;
			m_Comment = comment;
			m_MaxObjectsFromType = objectsFromType;
			m_NamedUsers = namedUsers;
			m_ConcurrentUsers = concurrentUsers;
			m_EvalLicense = evalLicense;
			m_ProductType = ProductType.Enterprise;
		}

		/// <summary>
		/// Constructor, for asset with only licensename and a dllname
		/// </summary>
		/// <param name="dllName">Name of the DLL containing the object</param>
		/// <param name="uniqueName">Unique name/id of all objects (createObjectId)</param>
		public LicenseModule(string dllName, string uniqueName)
		{
			m_DllName = dllName;
			m_UniqueName = uniqueName;
			m_Version = string.Empty;
			m_Comment = string.Empty;
			m_MaxObjectsFromType = null;
			m_NamedUsers = int.MaxValue;
			m_ConcurrentUsers = int.MaxValue;
			m_EvalLicense = false;
			m_ProductType = ProductType.Enterprise;
		}

		/// <summary>
		/// Constructor, for asset with only licensename and a dllname
		/// </summary>
		/// <param name="dllName">Name of the DLL containing the object</param>
		/// <param name="uniqueName">Unique name/id of all objects (createObjectId)</param>
		/// <param name="versionNumber">The version number or a maxversion number</param>
		public LicenseModule(string dllName, string uniqueName, string versionNumber)
		{
			m_DllName = dllName;
			m_UniqueName = uniqueName;
			m_Version = versionNumber;
			m_Comment = string.Empty;
			m_MaxObjectsFromType = null;
			m_NamedUsers = int.MaxValue;
			m_ConcurrentUsers = int.MaxValue;
			m_EvalLicense = false;
			m_ProductType = ProductType.Enterprise;
		}

		/// <summary>
		/// Constructor, for asset with only licensename and a dllname
		/// </summary>
		/// <param name="dllName">Name of the DLL containing the object</param>
		/// <param name="uniqueName">Unique name/id of all objects (createObjectId)</param>
		public LicenseModule(string dllName, string uniqueName, int[][] maxObjectsFromType)
		{
			m_DllName = dllName;
			m_UniqueName = uniqueName;
			m_Version = string.Empty;
			m_Comment = string.Empty;
			m_MaxObjectsFromType = maxObjectsFromType;
			m_NamedUsers = int.MaxValue;
			m_ConcurrentUsers = int.MaxValue;
			m_EvalLicense = false;
			m_ProductType = ProductType.Enterprise;
		}

		/// <summary>
		/// Gets the name of the Dll-Library that references the classes
		/// </summary>
		public string DllName
		{
			get
			{
				// Web pages have no useful Windows Forms startup path, so WebAppFolder, when set,
				// takes precedence as the base folder.
				if (string.IsNullOrEmpty(LicenseHandler.WebAppFolder))
				{
					return Path.Combine(System.Windows.Forms.Application.StartupPath, m_DllName);
				}
				else
				{
					return Path.Combine(LicenseHandler.WebAppFolder, m_DllName);
				}
			}
		}

		/// <summary>
		/// Gets the type the license itselfs refers/applies to.
		/// </summary>
		public string UniqueName
		{
			get
			{
				return m_UniqueName;
			}
		}

		/// <summary>
		/// Gets the version of the dll
		/// </summary>
		public string Version
		{
			get
			{
				return m_Version;
			}
		}
		/// <summary>
		/// User Comment
		/// </summary>
		public string Comment
		{
			get
			{
				return m_Comment;
			}
		}

		/// <summary>
		/// The amount of objects that the module contains
		/// </summary>
		public int[][] MaxObjectsFromType
		{
			get
			{
				return m_MaxObjectsFromType;
			}
		}

		/// <summary>
		/// User amounts
		/// </summary>
		public int NamedUsers
		{
			get
			{
				return m_NamedUsers;
			}
		}
		/// <summary>
		/// User amounts
		/// </summary>
		public int ConcurrentUsers
		{
			get
			{
				return m_ConcurrentUsers;
			}
		}

		/// <summary>
		/// Is this an eval license?
		/// </summary>
		public bool EvalLicense
		{
			get
			{
				return m_EvalLicense;
			}
		}

		/// <summary>
		/// Gets the module specific productType.
		/// </summary>
		public ProductType ProdType
		{
			get
			{
				return m_ProductType;
			}
		}

		/// <summary>
		/// The maximum amount of objects of the given type for this LicenseModule
		/// </summary>
		public int GetMaxAmountForObjectType(int objectTypeId)
		{
			return GetMaxAmountForObjectType(this, objectTypeId);
		}

		/// <summary>
		/// Gets the maximum amount per objecttype for a asset.
		/// </summary>
		/// <param name="module">The module to retrieve the maximum amount from</param>
		/// <param name="objectTypeId">The object id as int</param>
		/// <returns>The amount of maxobjects/objectinstances for this asset</returns>
		public static int GetMaxAmountForObjectType(LicenseModule module, int objectTypeId)
		{
			// MaxObjectsFromType holds pairs of [typeId, maxCount]. The first matching pair wins,
			// and a null array or a missing type means no limit; for example {{3,10}} gives 10 for
			// type 3 and int.MaxValue for type 4.
			if (module.MaxObjectsFromType != null)
			{
				foreach (int[] keyVal in module.MaxObjectsFromType)
					if (keyVal[0] == objectTypeId)
					{
						return keyVal[1];
					}
			}
			return int.MaxValue;
		}

		public override string ToString()
		{
			string retStr;
			retStr = "Module Name: " + this.UniqueName + "(" + this.DllName + ")" +
					 "\nVersion: " + this.Version;
			if (this.Comment != null && this.Comment.Length > 0)
			{
				retStr += "\nComment: " + this.Comment;
			}
			// A user count equal to int.MaxValue means unlimited, so it is left out of the text.
			if (this.NamedUsers < int.MaxValue)
			{
				retStr += "\nNamed Users: " + this.NamedUsers.ToString("N0");
			}
			if (this.ConcurrentUsers < int.MaxValue)
			{
				retStr += "\nConcurrent Users: " + this.ConcurrentUsers.ToString("N0");
			}

			if (this.EvalLicense)
			{
				retStr += "\nEval License! " + this.Comment;
			}
			retStr += "\nModule License: " + this.ProdType.ToString();
			return retStr;
		}

		public override bool Equals(object obj)
		{
			if (obj is LicenseModule)
			{
				LicenseModule other = (LicenseModule)obj;
				// Two modules whose object limits are both null match here. If only one of them is
				// null, they are never equal.
				if (other.MaxObjectsFromType == null && this.m_MaxObjectsFromType != null ||
					other.MaxObjectsFromType != null && this.m_MaxObjectsFromType == null)
				{
					return false;
				}
				if (other.MaxObjectsFromType != null)
				{
					if (other.MaxObjectsFromType.Length != this.m_MaxObjectsFromType.Length)
					{
						return false;
					}
					for (int i = 0; i < other.MaxObjectsFromType.Length; i++)
					{
						if (other.MaxObjectsFromType[i].Length != this.m_MaxObjectsFromType[i].Length)
						{
							return false;
						}
						for (int n = 0; n < other.MaxObjectsFromType[i].Length; n++)
						{
							if (other.MaxObjectsFromType[i][n] != this.m_MaxObjectsFromType[i][n])
							{
								return false;
							}
						}
					}
				}
				// The raw DLL names are compared, not the resolved paths from DllName, so equality
				// does not depend on WebAppFolder.
				bool retVal = other.Comment == this.m_Comment && other.ConcurrentUsers == this.m_ConcurrentUsers && other.m_DllName == this.m_DllName && other.EvalLicense == this.m_EvalLicense && other.NamedUsers == this.m_NamedUsers && other.UniqueName == this.m_UniqueName && other.Version == this.m_Version && other.ProdType == this.m_ProductType;
				return retVal;
			}
			else
			{
				return false;
			}
		}

		public override int GetHashCode()
		{
			return base.GetHashCode();
		}
	}

	/// <summary>
	/// Holds the install date and the last logon date,
	/// stored encrypted and soap serialized inside the license.
	/// </summary>
	[Serializable]
	public class TimeBomb
	{
		// Placeholder for the symmetric key.
		[NonSerialized]
		private static byte[] m_a = new byte[32];

		// Placeholder for the initialization vector.
		[NonSerialized]
		private static byte[] m_b = new byte[16];

		private long m_installDate;
		private long m_lastLogon;
		private const string TimeBombSoapNameSpaceSimple = "http://schemas.microsoft.com/clr/nsassem/prileno.CommonLib.License/CommonLib";


		public TimeBomb(long installDate,
						long lastLogon)
		{
			this.m_installDate = installDate;
			this.m_lastLogon = lastLogon;
		}

		/// <summary>
		/// Ticks are stored as UTC, so LastLogonDate and InstallDate are always returned with
		/// DateTimeKind.Utc.
		/// </summary>
		public DateTime LastLogonDate
		{ get { return new DateTime(this.m_lastLogon, DateTimeKind.Utc); } }

		public void SetLastLogonDate(long ticks)
		{
			m_lastLogon = ticks;
		}

		public DateTime InstallDate
		{ get { return new DateTime(this.m_installDate, DateTimeKind.Utc); } }

		/// <summary>
		/// Reads the TimeBomb fields out of its soap serialized form.
		/// Elements are matched by local name, so entries written with the
		/// older assembly namespace are read as well.
		/// </summary>
		private static TimeBomb ReadSoapTimeBomb(Stream soapStream)
		{
			XmlDocument doc = new XmlDocument();
			// With no resolver, no external entities or DTDs are fetched while loading the
			// decrypted text.
			doc.XmlResolver = null;
			doc.Load(soapStream);
			// The expected shape is Envelope, then Body, then the TimeBomb element as the first
			// child of each. Any other shape is rejected rather than guessed at.
			XmlNode body = doc.DocumentElement == null ? null : doc.DocumentElement.FirstChild;
			XmlNode soapXML = body == null ? null : body.FirstChild;
			if (soapXML == null || soapXML.LocalName != "TimeBomb")
			{
				throw new SerializationException("Invalid TimeBomb data");
			}
			XmlNode install = null;
			XmlNode logon = null;
			foreach (XmlNode child in soapXML.ChildNodes)
			{
				if (child.NodeType != XmlNodeType.Element)
					continue;
				// Fields are matched by local name only, so the element prefix and namespace do
				// not matter. Both fields are required, and their values must be xsd:long text.
				if (child.LocalName == "m_installDate")
					install = child;
				else if (child.LocalName == "m_lastLogon")
					logon = child;
			}
			if (install == null || logon == null)
			{
				throw new SerializationException("Invalid TimeBomb data");
			}
			return new TimeBomb(XmlConvert.ToInt64(install.InnerText), XmlConvert.ToInt64(logon.InnerText));
		}

		/// <summary>
		/// Decrypts the Base64 string and reads
		/// the soap serialized TimeBomb from it.
		/// </summary>
		/// <param name="dbStream">The String to decode</param>
		public static TimeBomb DecryptAndGetClass(string dbStream)
		{
			SymmetricAlgorithm algSym;
			CryptoStream csDecrypt = null;

			//Construct a new memory stream.
			System.IO.MemoryStream inputStream = new System.IO.MemoryStream(Convert.FromBase64String(dbStream));
			MemoryStream outputStream = new System.IO.MemoryStream();

			//Construct a new Symmetric Cryptographic class.
			algSym = SymmetricAlgorithm.Create();

			//Construct a new CryptoStream and associate it
			//with the output stream and pass in the decrypter.
			try
			{
				csDecrypt = new CryptoStream(outputStream,
											 algSym.CreateDecryptor(m_a, m_b), CryptoStreamMode.Write);

				//Decrypt the strings.
				csDecrypt.Write(inputStream.ToArray(), 0, (int)inputStream.Length);
				// FlushFinalBlock processes the last padded block. Without it the final bytes of
				// plaintext would be missing, and wrong key bytes or corrupted data throw here.
				csDecrypt.FlushFinalBlock();

				//Reset stream, set current position to 0.
				outputStream.Position = 0;

				return ReadSoapTimeBomb(outputStream);
			}
			finally
			{
				if (null != csDecrypt)
				{
					csDecrypt.Close();
				}

				inputStream.Close();
				outputStream.Close();
			}
		}

		/// <summary>
		/// Soap serializes the TimeBomb, encrypts it and
		/// returns the result as Base64 string.
		/// </summary>
		/// <param name="bombObj">The TimeBomb Object to encode</param>
		public static string EncryptAndGetString(TimeBomb bombObj)
		{
			SymmetricAlgorithm algSym;
			CryptoStream csEncrypt = null;

			//Construct a new memory stream.
			MemoryStream inputStream = new System.IO.MemoryStream();
			MemoryStream outputStream = new System.IO.MemoryStream();

			//Construct a new Symmetric Cryptographic class.
			algSym = SymmetricAlgorithm.Create();

			//Construct a new CryptoStream and associate it
			//with the output stream and pass in the encrypter.
			try
			{
				csEncrypt = new CryptoStream(outputStream,
											 algSym.CreateEncryptor(m_a, m_b),
											 CryptoStreamMode.Write);

				SoapFormatter sf = new SoapFormatter();
				// The simple assembly format leaves the version and key out of the type reference,
				// which keeps the namespace close to TimeBombSoapNameSpaceSimple.
				sf.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple;
				// The object is serialized fully into the input stream first and then encrypted in
				// one write.
				sf.Serialize(inputStream, bombObj);

				//Encrypt the strings.
				csEncrypt.Write(inputStream.ToArray(), 0, (int)inputStream.Length);
				csEncrypt.FlushFinalBlock();

				// ToArray still works after FlushFinalBlock and before the streams are closed in
				// the finally block.
				return Convert.ToBase64String(outputStream.ToArray());
			}
			finally
			{
				if (null != csEncrypt)
				{
					csEncrypt.Close();
				}

				inputStream.Close();
				outputStream.Close();
			}
		}
	}
}
