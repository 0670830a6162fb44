/*
 * Keeps a list of pending change records in memory and persists it as XML to the file path given
 * at construction. AddChange appends timestamped records and creates the list on first use.
 * SaveOfflineChanges overwrites the file with the whole list, and ReadOfflineChanges replaces the
 * list from the file. Errors from either file operation are caught and stored in m_Exception
 * instead of being thrown.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.IO;
using CloudAdminAPI;

namespace CloudAdminDataAccess
{
    public class OfflineChangeAccessor
    {
        /// <summary>
        /// Null until the first AddChange or a successful ReadOfflineChanges.
        /// </summary>
        private List<OfflineChangeItem> m_OfflineChanges;
        private string m_FilePath = String.Empty;
        /// <summary>
        /// Reset to null at the start of each save or read, so it only reflects the latest call.
        /// </summary>
        private Exception m_Exception = null;

        public OfflineChangeAccessor(string filepath)
        {
            m_FilePath = filepath;
        }

        public bool SaveOfflineChanges()
        {
            m_Exception = null;
            StreamWriter sw = null;
            try
            {
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(List<OfflineChangeItem>));
                // Passing false overwrites the file, so it holds only the current list and never
                // earlier contents.
                sw = new StreamWriter(m_FilePath, false);
                xmlSerializer.Serialize(sw, m_OfflineChanges);
            }
            catch (Exception ex)
            {
                m_Exception = ex;
            }
            finally
            {
                if (sw != null)
                    sw.Close();
            }
            return m_Exception == null;
        }

        public bool ReadOfflineChanges()
        {
            m_Exception = null;
            StreamReader sr = null;
            try
            {
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(List<OfflineChangeItem>));
                sr = new StreamReader(m_FilePath);
                m_OfflineChanges = (List<OfflineChangeItem>)xmlSerializer.Deserialize(sr);
            }
            catch (Exception ex)
            {
                m_Exception = ex;
            }
            finally
            {
                if (sr != null)
                    sr.Close();
            }

            // A failed read keeps any earlier list, so this returns true if a list was already
            // held even when m_Exception is set.
            if (m_OfflineChanges == null)
                return false;

            return true;
        }

        public void ClearOfflineChanges()
        {
            // Empties only the in-memory list; the file is unchanged until the next save.
            if(m_OfflineChanges != null)
                m_OfflineChanges.Clear();
        }


        public void AddChange(ChangeActionTypes actionType, ChangeDestinationTypes destination, string xmlNewData)
        {
            AddChange(actionType, destination, xmlNewData, String.Empty);
        }
        
        public void AddChange(ChangeActionTypes actionType, ChangeDestinationTypes destination, string xmlNewData, string xmlOldData)
        {
            OfflineChangeItem newChange = new OfflineChangeItem();
            newChange.ChangeAction = actionType;
            newChange.ChangeDestination = destination;
            newChange.ChangeTimestamp = DateTime.UtcNow;
            newChange.NewData = xmlNewData;
            newChange.OldData = xmlOldData;

            if(m_OfflineChanges == null)
                m_OfflineChanges = new List<OfflineChangeItem>();

            // now add the change to the list
            m_OfflineChanges.Add(newChange);

        }

        public List<OfflineChangeItem> GetOfflineChangesList()
        {
            // Returns the held list itself, so caller edits affect the next save; null if nothing
            // was added or read.
            return m_OfflineChanges;
        }
    }
}
