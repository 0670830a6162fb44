/*
 * Models one node of a lazily loaded directory tree. The node name is a comma-separated directory
 * path, and the display name is derived from it. Each node computes its depth from its parent
 * chain at construction. When it holds a DirProvider, it fetches its children and leaf status from
 * one-level searches on first access, then caches them behind the sync flags. Children are created
 * with the same provider and search filter, so the whole tree reads through one provider and its
 * search cursor. The constructors never search, which leaves that cursor alone while a child list
 * is being filled.
 */
using System;
using System.Windows.Forms;
using System.Collections.Specialized;

namespace CommonHelper.Directory
{
    public class DirectoryView
    {
        /// <summary>
        /// Directory path as given to the constructor; it is the search base for child lookups and
        /// the value compared by IsFirstChild and IsLastChild.
        /// </summary>
        string m_nodeName;
        /// <summary>
        /// Display text: for root and domain nodes with a multi-part path it is composed from the
        /// path's components, otherwise it is the passed display name.
        /// </summary>
        string m_Name;
        TreeNodeType m_NodeType;
        DirectoryView[] m_children;
        DirectoryView m_parent;
        /// <summary>
        /// Number of ancestors, so a node without a parent has level 0.
        /// </summary>
        int m_level;
        bool m_IsLeaf;
        DirProvider m_dirProvider;
        /// <summary>
        /// Set once Children has been loaded or assigned; afterwards m_children is returned without
        /// searching again, even when it is null.
        /// </summary>
        bool m_dirSyncChildren = false;
        /// <summary>
        /// Set after the first IsLeafe evaluation so the directory is queried at most once for leaf
        /// status.
        /// </summary>
        bool m_dirSyncLeaf = false;
        string m_searchFilter = string.Empty;
        string m_actualSelectedPath = string.Empty;

        /// <summary>
        /// Leaves NodeName and Name null and Level 0 until they are assigned through the
        /// properties.
        /// </summary>
        public DirectoryView()
        {
        }

        public DirectoryView(string nodeName, string dispName, TreeNodeType nodeType, DirectoryView[] children, DirectoryView parent, DirProvider dirProv, string searchFilter)
        {
            inizializeIt(nodeName, dispName, nodeType, children, parent, dirProv, searchFilter);
        }

        public DirectoryView(string nodeName, string dispName, TreeNodeType nodeType, DirectoryView[] children, DirectoryView parent)
        {
            inizializeIt(nodeName, dispName, nodeType, children, parent, null, null);
        }

        public DirectoryView(string nodeName, string dispName, TreeNodeType nodeType, DirectoryView parent, DirProvider dirProv, string searchFilter)
        {
            inizializeIt(nodeName, dispName, nodeType, null, parent, dirProv, searchFilter);
        }
        /// <summary>
        /// The display name is taken from the path's first component, as computed by
        /// getNameFromPath.
        /// </summary>
        public DirectoryView(string nodeName, TreeNodeType nodeType, DirectoryView parent, DirProvider dirProv, string searchFilter)
        {
            inizializeIt(nodeName, getNameFromPath(nodeName), nodeType, null, parent, dirProv, searchFilter);
        }

        public DirectoryView(string nodeName, string dispName, TreeNodeType nodeType, DirectoryView parent)
        {
            inizializeIt(nodeName, dispName, nodeType, null, parent, null, null);
        }

        /// <summary>
        /// Shared by all parameterized constructors; stores the arguments, derives Name, computes
        /// Level and performs no directory access.
        /// </summary>
        private void inizializeIt(string nodeName, string dispName, TreeNodeType nodeType, DirectoryView[] children, DirectoryView parent, DirProvider dirProv, string searchFilter)
        {
            m_nodeName = nodeName;
            m_NodeType = nodeType;
            m_children = children;
            m_parent = parent;
            m_dirProvider = dirProv;
            m_searchFilter = searchFilter;

            // Root and domain paths with more than one component get a composed name; for example
            // "OU=Sales,DC=corp,DC=local" becomes "corp.local/Sales".
            if (nodeType == TreeNodeType.ROOT || nodeType == TreeNodeType.DOMAIN)
            {
                m_level = 0;
                string[] Couples = nodeName.Split(',');
                m_Name = string.Empty;

                if(Couples.Length>1)
                {
                    foreach (string couple in Couples)
                    {
                        string value = couple.ToLower().Trim();
    
                        // dc= values are joined with dots in path order, giving the dotted domain
                        // part of the name.
                        if(value.StartsWith("dc="))
                        {
                            if( m_Name.Length == 0 )
                            {
                                m_Name = value.Substring(3);
                            }
                            else
                            {
                                m_Name = m_Name + "." + value.Substring(3);
                            }
                        }
                    }

                    string ads_path = string.Empty;

                    // The second pass prepends every other component's value, so the result reads
                    // from the domain downward; "OU=A,OU=B,DC=x,DC=y" yields ads_path "B/A/" and
                    // the name "x.y/B/A".
                    foreach (string couple in Couples)
                    {
                        string value = couple.ToLower().Trim();

                        // Components of three characters or fewer are skipped because nothing
                        // follows their prefix.
                        if (!value.StartsWith("dc=") && value.Length > 3)
                        {
                            ads_path = couple.Substring(3) + "/" + ads_path;
                        }
                    }

                    if (ads_path.Length != 0)
                    {
                        // Drops the trailing slash left by the prepending loop.
                        m_Name = m_Name + "/" + ads_path.Substring(0, ads_path.Length - 1);
                    }
                }
                else
                {
                    m_Name = dispName;
                }

            }
            else
            {
                m_Name = dispName;
            }

            // Runs for every node type, so root and domain nodes also take their level from the
            // parent chain.
            int iLevelCounter = 0;

            for (DirectoryView parentNode = parent; parentNode != null; parentNode = parentNode.Parent)
            {
                iLevelCounter++;
            }

            m_level = iLevelCounter;
        }
        /// <summary>
        /// True for a node without a parent, or when its NodeName equals the first sibling's;
        /// reading Parent.Children can trigger the parent's child search if it hasn't run yet.
        /// </summary>
        public bool IsFirstChild
        {
            get
            {
                if (Parent == null)
                {
                    return true;
                }
                else if (Parent.Children[0].NodeName.Equals(NodeName))
                {
                    return true;
                }
                return false;
            }
        }

        /// <summary>
        /// Mirrors IsFirstChild against the parent's last child; for an only child both properties
        /// are true.
        /// </summary>
        public bool IsLastChild
        {
            get
            {
                if (Parent == null)
                {
                    return true;
                }
                else if (Parent.Children[Parent.Children.Length-1].NodeName.Equals(NodeName))
                {
                    return true;
                }
                return false;
            }
        }

        /// <summary>
        /// With a provider, the node is a leaf when a one-level search under its path returns no
        /// entries. Without one, it is a leaf only when Children is null, so an empty array counts
        /// as non-leaf. The result is cached on first read.
        /// </summary>
        public bool IsLeafe
        {
            get
            {
                if (!m_dirSyncLeaf)
                {
                    if (m_dirProvider != null)
                    {
                        if (m_dirProvider.SearchDirObject(m_searchFilter, m_nodeName, DirSearchType.OneLevel, null, false) > 0)
                        {
                            m_IsLeaf = false;
                        }
                        else
                        {
                            m_IsLeaf = true;
                        }
                    }
                    else if( Children == null)
                    {
                        m_IsLeaf = true;
                    }
                    else
                    {
                        m_IsLeaf = false;
                    }

                    m_dirSyncLeaf = true;
                }
                return m_IsLeaf;
            }
        }
        public DirectoryView Parent
        {
            get
            {
                return m_parent;
            }
            set
            {
                m_parent = value;
            }
        }
        /// <summary>
        /// Walks up the parent chain until it reaches the requested level; for a node at level 3,
        /// ParentOnLevel(1) returns its grandparent. The level must lie between 0 and this node's
        /// Level, otherwise the walk passes the root and dereferences a null Parent.
        /// </summary>
        public DirectoryView ParentOnLevel(int level)
        {
            DirectoryView result = this;

            while (result.Level != level)
            {
                result = result.Parent;
            }

            return result;
        }
        public int Level
        {
            get
            {
                return m_level;
            }
        }
        /// <summary>
        /// Loads children on first read and returns the cached array afterwards. When there is no
        /// provider or the search finds nothing, the array given to the constructor is kept, which
        /// may be null.
        /// </summary>
        public DirectoryView[] Children
        {
            get
            {
                if (m_dirSyncChildren)
                {
                    return m_children;
                }

                if (m_dirProvider != null)
                {
                    StringCollection objectClasses;
                    TreeNodeType nodeType;

                    //escape / in namen
                    string strName = this.m_nodeName.Replace("/", "\\/");
                    //Double esacpes falsch ersetzen wir einfach zurück ...
                    strName = strName.Replace("\\\\/", "\\/");

                    // The escaping above turns "OU=A/B" into "OU=A\/B", while an already escaped
                    // "OU=A\/B" is first doubled and then restored. The search reads objectClass
                    // and Name for each direct child, and the returned count sizes the child
                    // array.
                    int max = m_dirProvider.SearchDirObject(m_searchFilter, strName, DirSearchType.OneLevel, new string[] {"objectClass", "Name"});

                    if (max > 0)
                    {
                        m_children = new DirectoryView[max];
                        int i = 0;

                        // A do-while loop is used because the first result is current right after
                        // the search; SetNextSearchObject advances the provider's cursor and
                        // returns false after the last entry.
                        do
                        {
                            // Class names are uppercased so the checks below match regardless of
                            // the directory's casing.
                            objectClasses = Helper.Helper.StringCollectionToUpper(m_dirProvider.GetStringCollectionForSearchObject("objectClass"));

                            // LDAP providers map several object classes in priority order.
                            // COMPUTER is tested before USER, so an entry listing both classes is
                            // typed as a computer, and unmatched classes fall back to OU.
                            if (m_dirProvider is DirProviderLDAP)
                            {
                                if (objectClasses.Contains("COMPUTER"))
                                    nodeType = TreeNodeType.COMPUTER;
                                else if (objectClasses.Contains("USER"))
                                    nodeType = TreeNodeType.USER;
                                else if (objectClasses.Contains("ORGANIZATIONALUNIT"))
                                    nodeType = TreeNodeType.OU;
                                else if (objectClasses.Contains("GROUP"))
                                    nodeType = TreeNodeType.GROUP;
                                else if (objectClasses.Contains("DOMAIN"))
                                    nodeType = TreeNodeType.DOMAIN;
                                else
                                    nodeType = TreeNodeType.OU;

                                m_children[i] = new DirectoryView(m_dirProvider.GetDirPathForSearchObject(), 
                                                                 m_dirProvider.GetStringForSearchObject("Name"), 
                                                                 nodeType, this, m_dirProvider, m_searchFilter);
                            }
                            else
                            {
                                // Other providers only distinguish organizationalUnit and
                                // groupOfUniqueNames entries, again defaulting to OU.
                                if (objectClasses.Contains("ORGANIZATIONALUNIT"))
                                    nodeType = TreeNodeType.OU;
                                else if (objectClasses.Contains("GROUPOFUNIQUENAMES"))
                                    nodeType = TreeNodeType.GROUP;
                                else
                                    nodeType = TreeNodeType.OU;

                                string path = m_dirProvider.GetDirPathForSearchObject();

                                // The display name is the value of the first path component; for
                                // "cn=Admins,ou=Staff,o=Org" it is "Admins".
                                m_children[i] = new DirectoryView(
                                    path,
                                    path.Split(',')[0].Split('=')[1],
                                    nodeType, this, m_dirProvider, m_searchFilter);
                            }

                            i++;

                        } while (m_dirProvider.SetNextSearchObject());
                    }
                }

                // The flag is set even when nothing was loaded, so an empty search is not repeated
                // on later reads.
                m_dirSyncChildren = true;
                return m_children;
            }
            // Assigning children bypasses the directory search for this and all later reads.
            set
            {
                m_children = value;
                m_dirSyncChildren = true;
            }
        }
        public TreeNodeType NodeType 
        {
            get
            {
                return m_NodeType;
            }
            set
            {
                m_NodeType = value;
            }
        }
        public string NodeName 
        {
            get
            {
                return m_nodeName;
            }
            set
            {
                m_nodeName = value;
            }
        }
        public string Name
        {
            get
            {
                return m_Name;
            }
            set
            {
                m_Name = value;
            }
        }

        public DirProvider DirectoryProvider
        {
            get
            {
                return m_dirProvider;
            }
            set
            {
                m_dirProvider = value;
            }
        }

        public string SearchFilter
        {
            get
            {
                return m_searchFilter;
            }
            set
            {
                m_searchFilter = value;
            }
        }

        /// <summary>
        /// Returns the first component's value by cutting a three-character prefix such as "OU="
        /// and everything from the first comma onward. "CN=Bob,OU=Staff" gives "Bob" and "OU=Sales"
        /// gives "Sales", while null or strings shorter than three characters come back unchanged.
        /// </summary>
        public static string getNameFromPath(string path)
        {
            if (path == null || path.Length < 3)
            {
                return path;
            }

            if (path.IndexOf(",") > 0)
            {
                return path.Substring(3, path.IndexOf(",")-3);
            }
            return path.Substring(3);
        }
    }
}
