using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.DataObjects;
using CommonHelper.Helper;

namespace CloudAdminCommon.PlugIns.Controls
{
    /// <summary>
    /// NodeRolePropertyIds.EnvironmentSettings_Icons: the custom icons of the environment, a list
    /// with add and remove and the fields of the selected icon below it.
    /// </summary>
    public class IconSettingsControl : UserControl, IPropertiesControl
    {
        /// <summary>
        /// The fields of one icon that are drawn from text and colours (#RRGGBB).
        /// </summary>
        private class IconParamsControl : FieldsPropertiesControl
        {
            public IconParamsControl() : base(typeof(IconParams), System.Guid.Empty, "Name", "Text", "BgColor1", "BgColor2", "FontColor") { }
        }

        private readonly ListBox listIcons = new ListBox { Name = "Icons", Dock = DockStyle.Top, Height = 100 };
        private readonly Button buttonAdd = new Button { Name = "Add", Text = CloudAdminResources.Resources.ButtonAdd, Dock = DockStyle.Top };
        private readonly Button buttonRemove = new Button { Name = "Remove", Text = "Remove", Dock = DockStyle.Top };
        private readonly IconParamsControl editor = new IconParamsControl { Dock = DockStyle.Fill, Enabled = false };
        private IconSettings m_Settings = new IconSettings();
        private int m_Shown = -1;

        public IconSettingsControl()
        {
            Controls.Add(editor);
            Controls.Add(buttonRemove);
            Controls.Add(buttonAdd);
            Controls.Add(listIcons);
            Size = new System.Drawing.Size(450, 300);
            listIcons.SelectedIndexChanged += delegate { Show(listIcons.SelectedIndex); };
            buttonAdd.Click += delegate
            {
                m_Settings.Icons.Add(new IconParams { Name = "Icon " + (m_Settings.Icons.Count + 1) });
                listIcons.Items.Add(m_Settings.Icons[m_Settings.Icons.Count - 1].Name);
                listIcons.SelectedIndex = listIcons.Items.Count - 1;
            };
            buttonRemove.Click += delegate
            {
                int index = listIcons.SelectedIndex;
                if (index < 0) return;
                m_Shown = -1;
                m_Settings.Icons.RemoveAt(index);
                listIcons.Items.RemoveAt(index);
                editor.Enabled = false;
            };
        }

        private void Show(int index)
        {
            if (index == m_Shown)
                return;
            Keep();
            m_Shown = index;
            editor.Enabled = index >= 0 && buttonAdd.Enabled;
            if (index >= 0)
                editor.Properties = m_Settings.Icons[index];
        }

        private void Keep()
        {
            if (m_Shown < 0)
                return;
            m_Settings.Icons[m_Shown] = (IconParams)editor.Properties;
            if (!Equals(listIcons.Items[m_Shown], m_Settings.Icons[m_Shown].Name))
                listIcons.Items[m_Shown] = m_Settings.Icons[m_Shown].Name;
        }

        public object Properties
        {
            get
            {
                Keep();
                return m_Settings;
            }
            set
            {
                m_Shown = -1;
                m_Settings = value is IconSettings
                    ? (IconSettings)SerializerFunctions.GetObjectFromXmlString(typeof(IconSettings), SerializerFunctions.GetXmlStringForObject(typeof(IconSettings), value))
                    : new IconSettings();
                listIcons.Items.Clear();
                foreach (IconParams icon in m_Settings.Icons)
                    listIcons.Items.Add(icon.Name);
                editor.Enabled = false;
            }
        }

        public bool ReadOnly
        {
            set
            {
                buttonAdd.Enabled = !value;
                buttonRemove.Enabled = !value;
                editor.Enabled = !value && m_Shown >= 0;
            }
        }
    }
}
