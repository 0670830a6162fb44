using System;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;
using System.Threading;
using PlugInTests;

namespace PlugInSync.Tests
{
    /// <summary>
    /// Debian's slapd on 127.0.0.1 with a small directory shaped like Active Directory: OU Servers with the computers
    /// APP1 and OLD1 (disabled) and the OU Web with WEB1, and beside it OU Lab with LAB1 and LAB2, whose SIDs differ
    /// only in the relative id (bytes 81 4 and 8 14); each with the attributes the sync reads. The domain's one DC
    /// component is the server's address, since the sync takes the server name from the DC= parts of the OU.
    /// </summary>
    public class DirectoryHost : IDisposable
    {
        private readonly string m_Dir = Path.Combine(Path.GetTempPath(), "ldap-test-" + Guid.NewGuid().ToString("N"));
        private readonly Process m_Slapd;
        public readonly string Domain = "127.0.0.1:" + PlugInTestHost.FreePort();

        /// <summary>objectSid of APP1 (the values below 128, so that they read back unchanged as UTF-8).</summary>
        public static readonly byte[] App1Sid = { 1, 5, 0, 0, 0, 0, 0, 5, 21, 0, 0, 0, 17, 34, 51, 68, 85, 102, 119, 8, 9, 10, 11, 12, 80, 4, 0, 0 };

        public DirectoryHost()
        {
            Directory.CreateDirectory(m_Dir + "/db");
            string dc = "dc=" + Domain;
            File.WriteAllText(m_Dir + "/ad.schema", string.Join("\n",
                "attributetype ( 2.5.4.11 NAME 'ou' EQUALITY caseIgnoreMatch SYNTAX 1.3.6.1.4.1.1466.115.121.1.15 )",
                "attributetype ( 0.9.2342.19200300.100.1.25 NAME 'dc' EQUALITY caseIgnoreIA5Match SYNTAX 1.3.6.1.4.1.1466.115.121.1.26 SINGLE-VALUE )",
                "attributetype ( 1.3.6.1.4.1.99999.1.2 NAME 'objectGUID' SYNTAX 1.3.6.1.4.1.1466.115.121.1.40 SINGLE-VALUE )",
                "attributetype ( 1.3.6.1.4.1.99999.1.3 NAME 'objectSid' SYNTAX 1.3.6.1.4.1.1466.115.121.1.40 SINGLE-VALUE )",
                "attributetype ( 1.3.6.1.4.1.99999.1.4 NAME 'objectCategory' EQUALITY caseIgnoreMatch SYNTAX 1.3.6.1.4.1.1466.115.121.1.15 SINGLE-VALUE )",
                "attributetype ( 1.3.6.1.4.1.99999.1.5 NAME 'dNSHostName' EQUALITY caseIgnoreMatch SYNTAX 1.3.6.1.4.1.1466.115.121.1.15 SINGLE-VALUE )",
                "attributetype ( 1.3.6.1.4.1.99999.1.6 NAME 'userAccountControl' EQUALITY integerMatch SYNTAX 1.3.6.1.4.1.1466.115.121.1.27 SINGLE-VALUE )",
                "attributetype ( 1.3.6.1.4.1.99999.1.7 NAME 'defaultNamingContext' EQUALITY distinguishedNameMatch SYNTAX 1.3.6.1.4.1.1466.115.121.1.12 SINGLE-VALUE )",
                "objectclass ( 0.9.2342.19200300.100.4.13 NAME 'domain' SUP top STRUCTURAL MUST dc MAY ( name $ objectGUID $ description ) )",
                "objectclass ( 2.5.6.5 NAME 'organizationalUnit' SUP top STRUCTURAL MUST ou MAY ( name $ objectGUID $ description ) )",
                "objectclass ( 1.3.6.1.4.1.99999.2.2 NAME 'computer' SUP top STRUCTURAL MUST cn MAY ( name $ objectSid $ objectCategory $ dNSHostName $ description $ userAccountControl ) )", ""));
            File.WriteAllText(m_Dir + "/rootdse.ldif", "dn:\ndefaultNamingContext: " + dc + "\n");
            File.WriteAllText(m_Dir + "/slapd.conf", string.Join("\n", "include " + m_Dir + "/ad.schema", "rootDSE " + m_Dir + "/rootdse.ldif",
                "modulepath /usr/lib/ldap", "moduleload back_mdb", "database mdb", "suffix \"" + dc + "\"", "directory " + m_Dir + "/db", ""));
            File.WriteAllText(m_Dir + "/data.ldif", string.Join("\n\n",
                Entry(dc, "domain", "dc: " + Domain),
                Entry("ou=Servers," + dc, "organizationalUnit", "ou: Servers", "name: Servers", "objectGUID: G-SERVERS"),
                Entry("ou=Web,ou=Servers," + dc, "organizationalUnit", "ou: Web", "name: Web", "objectGUID: G-WEB", "description: web tier"),
                Computer("APP1", "ou=Servers," + dc, App1Sid, 4096, "application server"),
                Computer("OLD1", "ou=Servers," + dc, new byte[] { 1, 2, 3 }, 4098, "retired"),
                Computer("WEB1", "ou=Web,ou=Servers," + dc, new byte[] { 4, 5, 6 }, 4096, "web server"),
                Entry("ou=Lab," + dc, "organizationalUnit", "ou: Lab", "name: Lab", "objectGUID: G-LAB"),
                Computer("LAB1", "ou=Lab," + dc, LabSid(81, 4), 4096, "lab"),
                Computer("LAB2", "ou=Lab," + dc, LabSid(8, 14), 4096, "lab")) + "\n");
            Run("/usr/sbin/slapadd", "-f " + m_Dir + "/slapd.conf -l " + m_Dir + "/data.ldif");
            m_Slapd = Process.Start(new ProcessStartInfo("/usr/sbin/slapd", "-d 0 -f " + m_Dir + "/slapd.conf -h ldap://" + Domain + "/") { UseShellExecute = false });
            int port = int.Parse(Domain.Split(':')[1]);
            for (int i = 0; i < 100; i++)
            {
                try { using (new TcpClient("127.0.0.1", port)) return; }
                catch (SocketException) { Thread.Sleep(100); }
            }
            throw new TimeoutException("slapd did not start");
        }

        public string BaseDn { get { return "OU=Servers,DC=" + Domain; } }

        private static string Entry(string dn, string objectClass, params string[] attributes)
        {
            return "dn: " + dn + "\nobjectClass: " + objectClass + "\n" + string.Join("\n", attributes);
        }

        private static byte[] LabSid(byte rid0, byte rid1)
        {
            byte[] sid = (byte[])App1Sid.Clone();
            sid[24] = rid0;
            sid[25] = rid1;
            return sid;
        }

        private static string Computer(string name, string parent, byte[] sid, int accountControl, string description)
        {
            return Entry("cn=" + name + "," + parent, "computer", "cn: " + name, "name: " + name, "objectCategory: computer",
                "dNSHostName: " + name.ToLower() + ".corp.test", "objectSid:: " + Convert.ToBase64String(sid),
                "userAccountControl: " + accountControl, "description: " + description);
        }

        private static void Run(string file, string args)
        {
            using (Process p = Process.Start(new ProcessStartInfo(file, args) { UseShellExecute = false }))
            {
                p.WaitForExit();
                if (p.ExitCode != 0) throw new InvalidOperationException(file + " " + args + " failed with " + p.ExitCode);
            }
        }

        public void Dispose()
        {
            try { m_Slapd.Kill(); m_Slapd.WaitForExit(5000); } catch (Exception) { }
            Directory.Delete(m_Dir, true);
        }
    }
}
