/*
 * Wraps one name string, set by the constructor through the Name property and stored unchanged.
 */
using System;

namespace PlugInSync.Dialogs
{
    public class OUContainer
    {
        String m_Name;

        public OUContainer(String name)
        {
            Name = name;
        }

        public String Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }
    }
}
