/*
 * Shows the VNC experience settings of a training for editing and collects them back into a
 * VNCExperienceProperties object. Assigning Properties clones the incoming object, or uses a
 * default one, and pushes its values into the controls. Reading Properties, or any control losing
 * focus, copies the controls back into one reused m_Properties instance. CustomizeControls
 * recomputes enabled and read-only states whenever ReadOnly or either compression check box
 * changes, and after values are set. CustomizePropertiesWithMultiEditTags merges two property
 * objects field by field, keyed by the names held in the designer's "MultiEdit:" check box tags.
 */
using System.Windows.Forms;
using System.Collections.Generic;
using CloudAdminAPI.Interfaces;
using System;
using PlugInVNC.DataObjects;
using PlugInVNC.Properties;


namespace PlugInVNC.Controls
{
   /// <summary>
   /// Custom control to display and collect a VNC Experience Properties data for a training.
   /// </summary>
   public partial class ExperiencePropertiesControl : UserControl, IPropertiesControl, IPropertiesControlMultiEditCustomizeProperties
   {
      /// <summary>
      /// Object handed out by the Properties getter; created on the first GetProperties call and
      /// then updated in place, so every read returns the same instance.
      /// </summary>
      private VNCExperienceProperties m_Properties = null;
      /// <summary>
      /// Private clone of the object last assigned to Properties, or a default instance; it is the
      /// source SetProperties fills the controls from.
      /// </summary>
      private VNCExperienceProperties m_OrgProperties = null;
      /// <summary>
      /// Starts false, so the control is editable until ReadOnly is set.
      /// </summary>
      private bool m_ReadOnly = false;

      /// <summary>
      /// Creates a new Custom Properties control.
      /// </summary>
      public ExperiencePropertiesControl()
      {
         // Must run first: it creates every control that LocalizeControls and
         // RegisterFocusLostHandlers touch.
         InitializeComponent();
         // Also fills the combo boxes, which must hold their items before SetProperties selects
         // one by index.
         LocalizeControls();

         // register focus loss events for all controls
         // the events will be triggered recursivly
         RegisterFocusLostHandlers(Controls);
      }


      /// <summary>
      /// Walks the tree depth-first, so nested controls and their containers, such as
      /// tableLayoutPanel1, all get the handler; one focus change can therefore rebuild the
      /// properties more than once. Controls added after construction are not covered.
      /// </summary>
      private void RegisterFocusLostHandlers(Control.ControlCollection controls)
      {
         foreach (Control ctrl in controls)
         {
            RegisterFocusLostHandlers(ctrl.Controls);
            ctrl.LostFocus += new EventHandler(ValueChanged);
         }
      }


      /// <summary>
      /// Ignores sender and rereads every control, not just the one that lost focus.
      /// </summary>
      private void ValueChanged(object sender, EventArgs e)
      {
         // get the changed properties from the control
         GetProperties();
      }


      private void LocalizeControls()
      {
         // group titles
         labelXAppearance.Text = Resources.Properties_Appearance_Caption;
         labelXCompressionAndQuality.Text = Resources.Properties_CompressQuality_Caption;
         // Replaces the designer text of the top group title.
         labelXEncryption.Text = Resources.Properties_Encryption_Caption;

         // labels
         labelDSMPlugin.Text = Resources.Properties_DSM_Plugin;
         labelSecureVNCKeyPath.Text = Resources.Properties_SecureVNC_KeyPath;
         labelMSRC4KeyPath.Text = Resources.Properties_MSRC4_KeyPath;
         labelAutoSizeMode.Text = Resources.Properties_AutoSizeMode;

         // controls
         checkBoxViewOnly.Text = Resources.Properties_ViewOnly;
         checkBox8BitColorMode.Text = Resources.Properties_8BitColorMode;
         checkBoxCustomCompression.Text = Resources.Properties_CustomCompression;
         checkBoxJpegQuality.Text = Resources.Properties_JpegCompression;
         labelColorDepth.Text = Resources.Properties_ColorDepth;

         // combobox items for auto sizing
         comboBoxExAutoSizeMode.Items.Clear();
         // Each item's position is the integer cast to and from VNCAutoSizeTypes in SetProperties
         // and GetProperties, so reordering these lines changes which value is stored.
         comboBoxExAutoSizeMode.Items.Add(Resources.AutoSizeMode_FreeAutoSize);
         comboBoxExAutoSizeMode.Items.Add(Resources.AutoSizeMode_AspectAutoSize);
         comboBoxExAutoSizeMode.Items.Add(Resources.AutoSizeMode_NoAutoSize);

         // combobox items for color depth
         comboBoxExColorDepth.Items.Clear();
         // As above, item position is the integer cast to and from VNCColorDepth.
         comboBoxExColorDepth.Items.Add(Resources.ColorDepth_8);
         comboBoxExColorDepth.Items.Add(Resources.ColorDepth_64);
         comboBoxExColorDepth.Items.Add(Resources.ColorDepth_256);
         comboBoxExColorDepth.Items.Add(Resources.ColorDepth_Full);

         // combobox items for DSM Plugin
         comboBoxExDSMPlugin.Items.Clear();
         // As above, item position is the integer cast to and from VNCDSMPlugin.
         comboBoxExDSMPlugin.Items.Add(Resources.DSMPlugin_None);
         comboBoxExDSMPlugin.Items.Add(Resources.DSMPlugin_MSRC);
         comboBoxExDSMPlugin.Items.Add(Resources.DSMPlugin_SecureVNC);
      }


      #region IPropertiesControl Members

      /// <summary>
      /// Gets or sets the control properties.
      /// </summary>
      public object Properties
      {
         // Any value that is not a VNCExperienceProperties, null included, leaves the controls
         // showing a default instance.
         set
         {
            // try to convert the incomming data to ExperienceProperties
            if (value is VNCExperienceProperties)
            {
               // Clone returns object, hence the second cast.
               m_OrgProperties = (VNCExperienceProperties)((VNCExperienceProperties)value).Clone();
            }
            else
            {
               m_OrgProperties = new VNCExperienceProperties();
            }

            // set the properties in the control
            SetProperties(m_OrgProperties);
         }
         // Collects fresh values before returning, so the result reflects edits that never lost
         // focus.
         get
         {
            GetProperties();

            // return collected data from control
            return m_Properties;
         }
      }

      #endregion // IPropertiesControl Members


      /// <summary>
      /// Set all data values in control with given properties.
      /// </summary>
      /// <param name="props">The properties to set.</param>
      private void SetProperties(VNCExperienceProperties props)
      {
         // DSM Plugin
         textBoxSecureVNCKeyPath.Text = props.SecureVNCKeyPath;
         textBoxMSRC4KeyPath.Text = props.MSRC4KeyPath;
         // The enum value is used directly as an item index; a value outside the three items makes
         // the combo box throw ArgumentOutOfRangeException.
         comboBoxExDSMPlugin.SelectedIndex = (int)props.DSMPlugin;

         // Color depth properties
         comboBoxExAutoSizeMode.SelectedIndex = (int)props.AutoSizeMode;
         comboBoxExColorDepth.SelectedIndex = (int)props.ColorDepth;

         checkBoxViewOnly.Checked = props.ViewOnly;
         checkBox8BitColorMode.Checked = props.ColorMode8Bit;

         // compress and quality properties
         checkBoxCustomCompression.Checked = props.CustomCompression;
         sliderCustomCompression.Value = props.CustomCompressionValue;
         checkBoxJpegQuality.Checked = props.CustomJpegQuality;
         sliderJpegCompression.Value = props.CustomJpegQualityValue;

         // Checked assignments raise CheckedChanged only when the state actually changes, so this
         // call makes sure the sliders' enabled state matches the new values.
         CustomizeControls();
      }


      /// <summary>
      /// Collect the data from the control into the VNC experience properties object.
      /// </summary>
      private void GetProperties()
      {
         // Created lazily here and never replaced afterwards.
         if (m_Properties == null)
         {
            m_Properties = new VNCExperienceProperties();
         }

         // DSM Plugin
         m_Properties.SecureVNCKeyPath = textBoxSecureVNCKeyPath.Text;
         m_Properties.MSRC4KeyPath = textBoxMSRC4KeyPath.Text;
         // With no item selected, SelectedIndex is -1 and that value is cast as is.
         m_Properties.DSMPlugin = (VNCDSMPlugin)comboBoxExDSMPlugin.SelectedIndex;

         // get color depth properties
         m_Properties.AutoSizeMode = (VNCAutoSizeTypes)comboBoxExAutoSizeMode.SelectedIndex;

         m_Properties.ViewOnly = checkBoxViewOnly.Checked;
         m_Properties.ColorMode8Bit = checkBox8BitColorMode.Checked;
         m_Properties.ColorDepth = (VNCColorDepth)comboBoxExColorDepth.SelectedIndex;

         // set custom compression properties
         m_Properties.CustomCompression = checkBoxCustomCompression.Checked;
         // The handler ignores its arguments; calling it with nulls only refreshes the slider
         // enabled state.
         checkBoxCustomCompression_CheckedChanged(null, null);
         m_Properties.CustomCompressionValue = sliderCustomCompression.Value;
         m_Properties.CustomJpegQuality = checkBoxJpegQuality.Checked;
         checkBoxJpegQuality_CheckedChanged(null, null);
         m_Properties.CustomJpegQualityValue = sliderJpegCompression.Value;
      }


      #region IPropertiesControl Members

      /// <summary>
      /// Sets the readonly mode of the control.
      /// </summary>
      public bool ReadOnly
      {
         // Write-only; there is no getter.
         set
         {
            m_ReadOnly = value;
            // Applies the new mode at once, without waiting for another value change.
            CustomizeControls();
         }
      }


      #endregion


      private void checkBoxCustomCompression_CheckedChanged(object sender, EventArgs e)
      {
         CustomizeControls();
      }


      private void checkBoxJpegQuality_CheckedChanged(object sender, EventArgs e)
      {
         CustomizeControls();
      }


      /// <summary>
      /// A slider is enabled only when its check box is checked and the control is not read-only;
      /// for example, ReadOnly false with JPEG quality unchecked leaves sliderJpegCompression
      /// disabled, though GetProperties still reads its value.
      /// </summary>
      private void CustomizeControls()
      {
         // set control enabled state
         labelSecureVNCKeyPath.Enabled = !m_ReadOnly;
         labelAutoSizeMode.Enabled = !m_ReadOnly;
         labelColorDepth.Enabled = !m_ReadOnly;
         labelDSMPlugin.Enabled = !m_ReadOnly;

         labelSecureVNCKeyPath.Enabled = !m_ReadOnly;
         labelMSRC4KeyPath.Enabled = !m_ReadOnly;

         // The SecureVNC key box stays enabled but read-only, while the MSRC4 key box is disabled
         // instead.
         textBoxSecureVNCKeyPath.ReadOnly = m_ReadOnly;
         textBoxMSRC4KeyPath.Enabled = !m_ReadOnly;

         // color depth
         comboBoxExAutoSizeMode.Enabled = !m_ReadOnly;
         comboBoxExColorDepth.Enabled = !m_ReadOnly;

         // dsm plugin
         comboBoxExDSMPlugin.Enabled = !m_ReadOnly;

         checkBoxViewOnly.Enabled = !m_ReadOnly;
         checkBox8BitColorMode.Enabled = !m_ReadOnly;
         checkBoxCustomCompression.Enabled = !m_ReadOnly;
         sliderCustomCompression.Enabled = checkBoxCustomCompression.Checked && !m_ReadOnly;
         checkBoxJpegQuality.Enabled = !m_ReadOnly;
         sliderJpegCompression.Enabled = checkBoxJpegQuality.Checked && !m_ReadOnly;
      }


      #region IPropertiesControlMultiEditCustomizeProperties Member

      /// <summary>
      /// Combines the old (generic) properties with the new (customized) ones
      /// based on the MultiEdit tags and returns the combined properties.
      /// </summary>
      /// <param name="oldProperties">The original properties before the customizations.</param>
      /// <param name="customizedProperties">The new customized properties.</param>
      /// <param name="multiEditTags">The names of the properties that have been updated.</param>
      /// <returns>The new properties object.</returns>
      public object CustomizePropertiesWithMultiEditTags(object oldProperties,
                                                         object customizedProperties,
                                                         List<string> multiEditTags)
      {
         // `as` yields null for any other type, which sends the method to the null return.
         VNCExperienceProperties prevProps = oldProperties as VNCExperienceProperties;
         VNCExperienceProperties newProps = customizedProperties as VNCExperienceProperties;

         // compare only if we have both kind of properties
         if (prevProps != null && newProps != null)
         {
            // Starting from a clone of the old object keeps every unmarked field at its old value
            // and leaves both inputs unchanged.
            VNCExperienceProperties combinedProps = (VNCExperienceProperties)prevProps.Clone();

            // take over each property that has been marked for multi edit
            if (multiEditTags.Contains("VncDSMPlugin"))
            {
               combinedProps.DSMPlugin = newProps.DSMPlugin;
            }
            if (multiEditTags.Contains("VncSecureVNCKeyPath"))
            {
               combinedProps.SecureVNCKeyPath = newProps.SecureVNCKeyPath;
            }
            if (multiEditTags.Contains("VncMSRC4KeyPath"))
            {
               combinedProps.MSRC4KeyPath = newProps.MSRC4KeyPath;
            }
            if (multiEditTags.Contains("VncAutoSizeMode"))
            {
               combinedProps.AutoSizeMode = newProps.AutoSizeMode;
            }
            if (multiEditTags.Contains("VncColorDepth"))
            {
               combinedProps.ColorDepth = newProps.ColorDepth;
            }
            if (multiEditTags.Contains("VncViewOnly"))
            {
               combinedProps.ViewOnly = newProps.ViewOnly;
            }
            if (multiEditTags.Contains("Vnc8bitColorMode"))
            {
               combinedProps.ColorMode8Bit = newProps.ColorMode8Bit;
            }
            if (multiEditTags.Contains("VncCustomCompression"))
            {
               combinedProps.CustomCompression = newProps.CustomCompression;
            }
            if (multiEditTags.Contains("VncValueCustomCompression"))
            {
               combinedProps.CustomCompressionValue = newProps.CustomCompressionValue;
            }
            if (multiEditTags.Contains("VncJpegQuality"))
            {
               combinedProps.CustomJpegQuality = newProps.CustomJpegQuality;
            }
            if (multiEditTags.Contains("VncValueJpegQuality"))
            {
               combinedProps.CustomJpegQualityValue = newProps.CustomJpegQualityValue;
            }

            return combinedProps;
         }

         // Reached when either argument is not a VNCExperienceProperties.
         return null;
      }

      #endregion

      private void buttonXMSRC4BrowseKeyPath_Click(object sender, EventArgs e)
      {
         // The using block disposes the dialog however the method exits.
         using (OpenFileDialog dialog = new OpenFileDialog())
         {
            dialog.RestoreDirectory = true;
            dialog.Filter = "MSRC4 key files (*.key)|*.key|All files (*.*)|*.*";
            // Cancel or an empty file name leaves the text box unchanged; a chosen path reaches
            // m_Properties only on the next focus loss or Properties read.
            if (dialog.ShowDialog() == DialogResult.OK &&
                dialog.FileName != string.Empty)
            {
               textBoxMSRC4KeyPath.Text = dialog.FileName;
            }
         }
      }

      /// <summary>
      /// Same flow as the MSRC4 browse button, with a .pkey filter and the SecureVNC text box.
      /// </summary>
      private void buttonXSecureVNCBrowseKeyPath_Click(object sender, EventArgs e)
      {
         using (OpenFileDialog dialog = new OpenFileDialog())
         {
            dialog.RestoreDirectory = true;
            dialog.Filter = "SecureVNC client key files (*.pkey)|*.pkey|All files (*.*)|*.*";
            if (dialog.ShowDialog() == DialogResult.OK &&
                dialog.FileName != string.Empty)
            {
               textBoxSecureVNCKeyPath.Text = dialog.FileName;
            }
         }
      }
   }
}
