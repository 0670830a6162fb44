using System;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CommonHelper.Helper;

namespace CloudAdminCommon.PlugIns.Controls
{
    /// <summary>
    /// A property page that shows a label and an input for each public field of the property bag
    /// or settings class it edits: a check box for a flag, a list for an enum or for the id of an
    /// item, a password box for encrypted bytes and a text box for text and numbers. Fields of other
    /// types (lists, nested objects) are not shown and keep their values.
    /// </summary>
    public class FieldsPropertiesControl : UserControl, IPropertiesControl
    {
        /// <summary>
        /// Entry of an item list; Guid.Empty is the "none" entry.
        /// </summary>
        private class ItemEntry
        {
            public Guid Id;
            public string Text;

            public override string ToString()
            {
                return Text;
            }
        }

        private readonly Type m_Type;
        private readonly Guid m_ItemNodeTypeId;
        private readonly Dictionary<FieldInfo, Control> m_Inputs = new Dictionary<FieldInfo, Control>();
        private object m_Properties;

        /// <param name="type">the class edited</param>
        /// <param name="itemNodeTypeId">node type of the items that Guid fields choose from</param>
        /// <param name="fieldNames">the fields shown; none = all that have an input</param>
        protected FieldsPropertiesControl(Type type, Guid itemNodeTypeId, params string[] fieldNames)
        {
            m_Type = type;
            m_ItemNodeTypeId = itemNodeTypeId;
            TableLayoutPanel table = new TableLayoutPanel { Dock = DockStyle.Top, ColumnCount = 2, AutoSize = true };
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 200F));
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            foreach (FieldInfo field in type.GetFields(BindingFlags.Public | BindingFlags.Instance))
            {
                if (fieldNames.Length > 0 && Array.IndexOf(fieldNames, field.Name) < 0)
                    continue;
                Control input = CreateInput(field.FieldType);
                if (input == null)
                    continue;
                input.Name = field.Name;
                input.Dock = DockStyle.Fill;
                table.Controls.Add(new Label { Text = Regex.Replace(field.Name, "(?<=[a-z0-9])(?=[A-Z])", " "), Dock = DockStyle.Fill, TextAlign = System.Drawing.ContentAlignment.MiddleLeft }, 0, m_Inputs.Count);
                table.Controls.Add(input, 1, m_Inputs.Count);
                m_Inputs.Add(field, input);
            }
            Controls.Add(table);
            AutoScroll = true;
            Size = new System.Drawing.Size(450, 300);
        }

        private Control CreateInput(Type fieldType)
        {
            if (fieldType == typeof(bool))
                return new CheckBox();
            if (fieldType.IsEnum)
            {
                ComboBox combo = new ComboBox();
                combo.Items.AddRange(Enum.GetNames(fieldType));
                return combo;
            }
            if (fieldType == typeof(Guid))
                return m_ItemNodeTypeId == Guid.Empty ? null : new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
            if (fieldType == typeof(byte[]))
                return new TextBox { UseSystemPasswordChar = true };
            if (fieldType == typeof(string) || fieldType.IsPrimitive)
                return new TextBox();
            return null;
        }

        #region IPropertiesControl

        /// <summary>
        /// Set: edits a copy of the object; anything else than the class edited gives its defaults.
        /// Get: the copy with the values of the inputs.
        /// </summary>
        public virtual object Properties
        {
            get
            {
                if (m_Properties == null)
                    m_Properties = Activator.CreateInstance(m_Type);
                WriteTo(m_Properties);
                return m_Properties;
            }
            set
            {
                m_Properties = m_Type.IsInstanceOfType(value)
                    ? SerializerFunctions.GetObjectFromXmlString(m_Type, SerializerFunctions.GetXmlStringForObject(m_Type, value))
                    : Activator.CreateInstance(m_Type);
                foreach (KeyValuePair<FieldInfo, Control> pair in m_Inputs)
                    SetValue(pair.Value, pair.Key.GetValue(m_Properties));
            }
        }

        public bool ReadOnly
        {
            set
            {
                foreach (Control input in m_Inputs.Values)
                    input.Enabled = !value;
            }
        }

        #endregion

        private void SetValue(Control input, object value)
        {
            if (input is CheckBox)
                ((CheckBox)input).Checked = (bool)value;
            else if (value is Guid)
            {
                ComboBox combo = (ComboBox)input;
                combo.Items.Clear();
                combo.Items.Add(new ItemEntry { Id = Guid.Empty, Text = string.Empty });
                foreach (IBaseItem item in DataAccessor.BaseItemGetAll())
                    if (item.NodeTypeId == m_ItemNodeTypeId)
                        combo.Items.Add(new ItemEntry { Id = item.ItemId, Text = item.Text });
                foreach (ItemEntry entry in combo.Items)
                    if (entry.Id == (Guid)value)
                        combo.SelectedItem = entry;
            }
            else if (value is byte[])
                input.Text = prileno.vSIT2.vSecureIT2.GetClearTextPassword((byte[])value);
            else
                input.Text = Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Writes the values of the inputs into the fields of target; text that does not parse
        /// leaves the field as it was.
        /// </summary>
        protected void WriteTo(object target)
        {
            foreach (KeyValuePair<FieldInfo, Control> pair in m_Inputs)
            {
                Type type = pair.Key.FieldType;
                Control input = pair.Value;
                try
                {
                    if (input is CheckBox)
                        pair.Key.SetValue(target, ((CheckBox)input).Checked);
                    else if (type == typeof(Guid))
                    {
                        ItemEntry entry = (ItemEntry)((ComboBox)input).SelectedItem;
                        pair.Key.SetValue(target, entry == null ? Guid.Empty : entry.Id);
                    }
                    else if (type.IsEnum)
                        pair.Key.SetValue(target, Enum.Parse(type, input.Text));
                    else if (type == typeof(byte[]))
                        pair.Key.SetValue(target, input.Text.Length == 0 ? null : prileno.vSIT2.vSecureIT2.SetClearTextPassword(input.Text));
                    else
                        pair.Key.SetValue(target, Convert.ChangeType(input.Text, type, CultureInfo.InvariantCulture));
                }
                catch (Exception)
                {
                    // not a value of the field's type: keep the stored one
                }
            }
        }
    }
}
