/*
 * Shows the RDP experience settings, a color depth list and eight check boxes, and keeps them in a
 * private RDPExperienceProperties copy. Assigning Properties clones the given object, or creates a
 * new default one when the value is not RDPExperienceProperties, and SetProperties copies it into
 * the controls. GetProperties copies the controls back into that copy; it runs whenever any child
 * control loses focus and on every read of Properties. For editing several items at once,
 * CustomizePropertiesWithMultiEditTags starts from a copy of the old settings and takes over only
 * the fields whose tag is listed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using PlugInRDP.DataObjects;
using System.Resources;
using CommonUIHelper.KeyValue;
using PlugInRDP.Properties;
using CloudAdminAPI.Interfaces;

namespace PlugInRDP.Controls
{
    /// <summary>
    /// Control for displaying RPD experience related setting
    /// </summary>
    public partial class ExperiencePropertiesControl : UserControl, IPropertiesControl, IPropertiesControlMultiEditCustomizeProperties
    {
        /// <summary>
        /// Working copy owned by this control; it stays null until the Properties setter runs, and
        /// GetProperties writes into it, so Properties must be assigned before any child can lose
        /// focus.
        /// </summary>
        private RDPExperienceProperties m_Properties;

        /// <summary>
        /// Default construtor
        /// </summary>
        public ExperiencePropertiesControl()
        {
            // Must run first, because the next two calls use the controls it creates.
            InitializeComponent();
            LocalizeControls();
            // this.Controls holds the table layout panel, and the recursion reaches every control
            // inside it.
            RegisterFocusLostHandlers(this.Controls);
        }

        /// <summary>
        /// Register of the "LostFocus" events of all child controls
        /// </summary>
        /// <param name="colletion">Control colletion to register (recursively) the events</param>
        private void RegisterFocusLostHandlers(System.Windows.Forms.Control.ControlCollection colletion)
        {
            foreach (Control control in colletion)
            {
                RegisterFocusLostHandlers(control.Controls); // children first!
                // Every control gets the handler, including the panel and labels, so focus leaving
                // any of them reads the whole UI back.
                control.LostFocus += ValueChanged;
            }
        }

        /// <summary>
        /// Eventhandler for reacting on any value changes in the UI elements
        /// </summary>
        /// <param name="sender">Sender of the event</param>
        /// <param name="e">Event argument</param>
        private void ValueChanged(object sender, EventArgs e)
        {
            // Ignores the sender and re-reads every control, not just the one that lost focus.
            GetProperties();
        }

        /// <summary>
        /// Translate all UI dialog between based on the UI culture
        /// </summary>
        private void LocalizeControls()
        {
            labelXAllow.Text = Resources.Properties_Experience_Allow_Caption;
            labelXAppearance.Text = Resources.Properties_Experience_Appearance_Caption;
            labelColorDepth.Text = Resources.Properties_Experience_ColorDepth;
            checkBoxBitmapCaching.Text = Resources.Properties_Experience_BitmapCaching;
            checkBoxDesktopBackground.Text = Resources.Properties_Experience_DesktopBackground;
            checkBoxDesktopComposition.Text = Resources.Properties_Experience_DesktopComposition;
            checkBoxDirectX.Text = Resources.Properties_Experience_DirectX;
            checkBoxFontSmoothing.Text = Resources.Properties_Experience_FontSmoothing;
            checkBoxShowContentsWhileDraggin.Text = Resources.Properties_Experience_ShowContentsDrag;
            checkBoxSmartSizing.Text = Resources.Properties_Experience_SmartSizing;
            checkBoxVisualStyles.Text = Resources.Properties_Experience_VisualStyles;

            // Clearing first keeps a repeated call from adding the five entries twice.
            comboBoxExColorDepth.Items.Clear();
            // Each key is the bit count. SetProperties selects an entry by (int)ColorDepth and
            // GetProperties casts the chosen Key back to the enum, so the enum's numbers must
            // match these keys. For example, a key of 24 round-trips to the enum value 24.
            comboBoxExColorDepth.Items.Add(new KeyValueIntString(8, Resources.ColorDepth_8Bit));
            comboBoxExColorDepth.Items.Add(new KeyValueIntString(15, Resources.ColorDepth_15Bit));
            comboBoxExColorDepth.Items.Add(new KeyValueIntString(16, Resources.ColorDepth_16Bit));
            comboBoxExColorDepth.Items.Add(new KeyValueIntString(24, Resources.ColorDepth_24Bit));
            comboBoxExColorDepth.Items.Add(new KeyValueIntString(32, Resources.ColorDepth_32Bit));

            // Key and Value are the KeyValueIntString members used for the selected value and the
            // shown text.
            comboBoxExColorDepth.ValueMember = "Key";
            comboBoxExColorDepth.DisplayMember = "Value";
        }

        #region IPropertiesControl implementation

        /// <summary>
        /// Access to the properties for this control
        /// </summary>
        public object Properties
        {
            get
            {
                // Syncs from the UI first, then returns the internal instance itself, so the
                // caller's object is the one later focus changes keep updating.
                GetProperties();
                return m_Properties;
            }
            set
            {
                if (value is RDPExperienceProperties)
                {
                    // The control edits the object returned by Clone, not the caller's instance.
                    m_Properties = (RDPExperienceProperties)((RDPExperienceProperties)value).Clone();
                }
                else
                {
                    // Null or any other type falls back to default settings instead of failing.
                    m_Properties = new RDPExperienceProperties();
                }

                // Shows the newly stored settings in the controls right away.
                SetProperties();
            }
        }

        /// <summary>
        /// Copies every field of m_Properties into its control; the color depth entry is picked by
        /// key through KeyValueComboHelper.
        /// </summary>
        private void SetProperties()
        {
            // Color depth
            KeyValueComboHelper.SetComboIndexKeyString(comboBoxExColorDepth, (int)m_Properties.ColorDepth);

            // Bitmap caching
            checkBoxBitmapCaching.Checked = m_Properties.BitmapCaching;

            // Desktop background
            checkBoxDesktopBackground.Checked = m_Properties.DesktopBackground;

            // Desktop composition
            checkBoxDesktopComposition.Checked = m_Properties.DesktopComposition;

            // Directx
            checkBoxDirectX.Checked = m_Properties.DirectX;

            // Font smoothing
            checkBoxFontSmoothing.Checked = m_Properties.FontSmoothing;

            // Show contents while dragging
            checkBoxShowContentsWhileDraggin.Checked = m_Properties.ShowContentsWhileDraging;

            // Smart sizing
            checkBoxSmartSizing.Checked = m_Properties.SmartSizing;

            // Visual styles
            checkBoxVisualStyles.Checked = m_Properties.VisualStyles;
        }

        /// <summary>
        /// Reverse of SetProperties. It needs m_Properties set and a KeyValueIntString selected in
        /// the color depth list, because a null SelectedItem fails at the cast.
        /// </summary>
        private void GetProperties()
        {
            // Color depth
            m_Properties.ColorDepth = (RDPExperienceProperties.RDPColorDepthTypes)((KeyValueIntString)comboBoxExColorDepth.SelectedItem).Key;

            // Bitmap caching
            m_Properties.BitmapCaching = checkBoxBitmapCaching.Checked;

            // Desktop background
            m_Properties.DesktopBackground = checkBoxDesktopBackground.Checked;

            // Desktop composition
            m_Properties.DesktopComposition = checkBoxDesktopComposition.Checked;

            // Directx
            m_Properties.DirectX = checkBoxDirectX.Checked;

            // Font smoothing
            m_Properties.FontSmoothing = checkBoxFontSmoothing.Checked;

            // Show contents while dragging
            m_Properties.ShowContentsWhileDraging = checkBoxShowContentsWhileDraggin.Checked;

            // Smart sizing
            m_Properties.SmartSizing = checkBoxSmartSizing.Checked;

            // Visual styles
            m_Properties.VisualStyles = checkBoxVisualStyles.Checked;
        }

        /// <summary>
        ///     Determines if the current properties display is read only
        /// </summary>
        public bool ReadOnly
        {
            // Write-only. It toggles Enabled on the editable controls and the color depth label;
            // the two section captions stay enabled.
            set
            {
                labelColorDepth.Enabled = !value;
                comboBoxExColorDepth.Enabled = !value;
                checkBoxBitmapCaching.Enabled = !value;
                checkBoxDesktopBackground.Enabled = !value;
                checkBoxDesktopComposition.Enabled = !value;
                checkBoxDirectX.Enabled = !value;
                checkBoxFontSmoothing.Enabled = !value;
                checkBoxShowContentsWhileDraggin.Enabled = !value;
                checkBoxSmartSizing.Enabled = !value;
                checkBoxVisualStyles.Enabled = !value;
            }
        }

        #endregion // IPropertiesControl implementation

        #region IPropertiesControlMultiEditCustomizeProperties

        /// <summary>
        /// Customizes the properties when multiple controllers are edited (So that all controller properties which 
        /// are not modified by the current user are not touched)
        /// </summary>
        public object CustomizePropertiesWithMultiEditTags(object oldProperties, object customizedProperties, List<string> multiEditTags)
        {
            // Both arguments must be RDPExperienceProperties; otherwise the method returns null.
            if (oldProperties is RDPExperienceProperties
                && customizedProperties is RDPExperienceProperties)
            {
                // The result is built on a clone, so oldProperties is not changed;
                // customizedProperties is only read.
                RDPExperienceProperties originalProperties = (RDPExperienceProperties)((RDPExperienceProperties)oldProperties).Clone();
                RDPExperienceProperties newProperties = (RDPExperienceProperties)customizedProperties;

                // Tags are compared by exact, case-sensitive string match and must equal the text
                // after "MultiEdit:" in the designer Tag values. Example: with only "RdpDirectX"
                // in the list, the result keeps every old value except DirectX, which comes from
                // the new settings.
                if (multiEditTags.Contains("RdpColorDepth"))
                {
                    originalProperties.ColorDepth = newProperties.ColorDepth;
                }

                if (multiEditTags.Contains("RdpSmartSizing"))
                {
                    originalProperties.SmartSizing = newProperties.SmartSizing;
                }

                if (multiEditTags.Contains("RdpVisualStyles"))
                {
                    originalProperties.VisualStyles = newProperties.VisualStyles;
                }

                if (multiEditTags.Contains("RdpBitmapCaching"))
                {
                    originalProperties.BitmapCaching = newProperties.BitmapCaching;
                }

                if (multiEditTags.Contains("RdpDirectX"))
                {
                    originalProperties.DirectX = newProperties.DirectX;
                }

                if (multiEditTags.Contains("RdpDesktopBackground"))
                {
                    originalProperties.DesktopBackground = newProperties.DesktopBackground;
                }

                // This tag name does not follow the field name, so any rename must keep it in line
                // with the matching Tag string.
                if (multiEditTags.Contains("RdpContentsWhileDrag"))
                {
                    originalProperties.ShowContentsWhileDraging = newProperties.ShowContentsWhileDraging;
                }

                if (multiEditTags.Contains("RdpFontSmoothiing"))
                {
                    originalProperties.FontSmoothing = newProperties.FontSmoothing;
                }

                if (multiEditTags.Contains("RdpDesktopComposition"))
                {
                    originalProperties.DesktopComposition = newProperties.DesktopComposition;
                }

                // Unlisted fields keep their old values, so settings the user did not mark are
                // left as they were for each edited item.
                return originalProperties;
            }

            // Null means the inputs were not experience properties and no merge took place.
            return null;
        }
        #endregion // IPropertiesControlMultiEditCustomizeProperties
    }
}
