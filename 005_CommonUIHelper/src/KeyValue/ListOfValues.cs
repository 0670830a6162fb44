/*
 * ListOfValues pairs an int Id with Text, two optional string extensions and an untyped object.
 * Its static helpers look up Text by Id, turn lists into a Hashtable or DataTable, and copy lists
 * item by item. CompareTo orders by Text, so sorting a list of these sorts by display text.
 * KeyValueIntString is a mutable int/string pair, and the ComboBoxEx extension selects the first
 * such item whose key matches.
 */
using System;
using System.Data;
using System.Collections;
using System.Collections.Generic;
using DevComponents.DotNetBar.Controls;

namespace CommonUIHelper.KeyValue
{
    /// <summary>
    /// Summary description for ListOfValues.
    /// </summary>
    public class ListOfValues : IComparable
    {
        private int m_Id;
        private string m_Text;
        private object m_ExtensionObject;
        /// <summary>
        /// The extensions stay empty strings unless a constructor or setter changes them;
        /// m_ExtensionObject starts null.
        /// </summary>
        private string m_Extension = string.Empty;
        private string m_Extension2 = string.Empty;

        /// <summary>
        /// Generic construct
        /// </summary>
        public ListOfValues(int Id, string Text)
        {
            m_Id = Id;
            m_Text = Text;
        }
        /// <summary>
        /// Construct with an extension used for optional custom resolution of readonly display values
        /// </summary>
        public ListOfValues(int Id, string Text, string Extension)
        {
            m_Id = Id;
            m_Text = Text;
            m_Extension = Extension;
        }
        public ListOfValues(int Id, string Text, string Extension, string Extension2)
        {
            m_Id = Id;
            m_Text = Text;
            m_Extension = Extension;
            m_Extension2 = Extension2;
        }
        /// <summary>
        /// Get the value from the corresponding ID in a transient, dynamic list
        /// </summary>
        public static string GetStringFromArray(List<ListOfValues> arr, int iValue)
        {
            // Linear scan where the first match wins if Ids repeat; a missing Id and a match with
            // empty Text both give string.Empty.
            foreach (ListOfValues LOV in arr)
                        {
                            if (LOV.Id == iValue)
                            {
                                return LOV.Text;
                            }
                        }
            return string.Empty;
        }
        /// <summary>
        /// Get the value from the corresponding ID in a cached, static list
        /// </summary>
        public static string GetStringFromArray(ArrayList arr, int iValue)
        {
            // The foreach casts each element, so an ArrayList holding anything other than
            // ListOfValues throws InvalidCastException.
            foreach (ListOfValues LOV in arr)
            {
                if (LOV.Id == iValue)
                    return LOV.Text;
            }
            return string.Empty;
        }
        /// <summary>
        /// Hashtable.Add throws ArgumentException on a repeated Id, so Ids must be unique; keys are
        /// boxed ints.
        /// </summary>
        public static Hashtable ConvertArrayListToHashtable(ArrayList arr)
        {
            Hashtable ht = new Hashtable();
            foreach (ListOfValues LOV in arr)
                ht.Add(LOV.Id, LOV.Text);
            return ht;
        }
        public static Hashtable ConvertArrayListToHashtable(List<ListOfValues> arr)
        {
            Hashtable ht = new Hashtable();
            foreach (ListOfValues LOV in arr)
                ht.Add(LOV.Id, LOV.Text);
            return ht;
        }
        /// <summary>
        /// Columns added without a type are string columns, so an Id of 5 is stored as "5".
        /// </summary>
        public static DataTable ConvertArrayListToDataTable(List<ListOfValues> arr)
        {
            DataTable dt = new DataTable("ListOfValues");
            dt.Columns.Add("Id");
            dt.Columns.Add("Text");
            dt.Columns.Add("Extension");
            dt.Columns.Add("Extension2");
            foreach (ListOfValues LOV in arr)
            {
                DataRow dr = dt.NewRow();
                dr["Id"] = LOV.Id;
                dr["Text"] = LOV.Text;
                dr["Extension"] = LOV.Extension;
                dr["Extension2"] = LOV.Extension2;
                dt.Rows.Add(dr);
            }
            return dt;
        }

        /// <summary>
        /// Access the ListOfValues' Id member
        /// </summary>
        public int Id
        {
            get { return m_Id; }
        }
        /// <summary>
        /// Access the ListOfValues' Text member
        /// </summary>
        public string Text
        {
            get { return m_Text; }
        }
        /// <summary>
        /// Access the ListOfValues' truncated, display-only or metahistory member
        /// </summary>
        public string Extension
        {
            get { return m_Extension; }
            set { m_Extension = value; }
        }
        public string Extension2
        {
            get { return m_Extension2; }
            set { m_Extension2 = value; }
        }
        /// <summary>
        /// Generic, untyped member
        /// </summary>
        public object ExtensionObject
        {
            get { return m_ExtensionObject; }
            set { m_ExtensionObject = value; }
        }
        /// <summary>
        /// Create an explicit copy of this particular LOV
        /// </summary>
        public ListOfValues Clone()
        {
            // Goes through the four-argument constructor, so all string fields are copied;
            // ExtensionObject is assigned by reference, so the copy and the original share that
            // object.
            ListOfValues lov = new ListOfValues(m_Id, m_Text, m_Extension, m_Extension2);
            lov.ExtensionObject = m_ExtensionObject;
            return lov;
        }
        /// <summary>
        /// Create an array of cloned LOVs from an array of existing LOVS
        /// </summary>
        public static List<ListOfValues> Clone(List<ListOfValues> list)
        {
            // Builds a new list of per-item clones, so changing Extension on a copy leaves the
            // source item untouched.
            List<ListOfValues> arr = new List<ListOfValues>();
            foreach (ListOfValues lov in list)
                arr.Add(lov.Clone());
            return arr;
        }

        #region IComparable Members

        public int CompareTo(object obj)
        {
            // Casts obj, so a non-ListOfValues argument throws InvalidCastException, and a null
            // Text on this instance throws NullReferenceException; the comparison is
            // culture-sensitive.
            return this.Text.CompareTo(((ListOfValues)obj).Text);
        }

        #endregion
    }
    /// <summary>
    /// Item type that SetComboIndexKeyString recognises when it searches combo items.
    /// </summary>
    public class KeyValueIntString
    {
        public int Key
        {
            get { return m_Key; }
            set { m_Key = value; }
        }
        public string Value
        {
            get { return m_Value; }
            set { m_Value = value; }
        }

        private int m_Key;
        private string m_Value;

        public KeyValueIntString(int key, string val)
        {
            m_Key = key;
            m_Value = val;
        }
    }
    public static class KeyValueComboHelper
    {
        /// <summary>
        /// Extension method: if no item matches, SelectedIndex is left as it was.
        /// </summary>
        public static void SetComboIndexKeyString(this ComboBoxEx combo, int key)
        {
            for (int i = 0; i < combo.Items.Count; i++)
            {
                // The type test skips items of other types, so mixed combo contents cannot cause a
                // cast failure.
                if (combo.Items[i] is KeyValueIntString && ((KeyValueIntString)combo.Items[i]).Key == key)
                {
                    combo.SelectedIndex = i;
                    break;
                }
            }
        }
    }
}
