/*
 * A WinForms user control that edits RDP local-resource settings through six redirection check
 * boxes and three drop-downs for keyboard mode, audio playback and audio recording. Setting
 * Properties copies a settings object into the controls. Reading Properties, or any control losing
 * focus, copies the controls back into a second object that is created once and then reused. Each
 * drop-down's selected index is cast directly to and from an enum value, so item order must match
 * the enum values. For multi-edit, CustomizePropertiesWithMultiEditTags merges only the tagged
 * fields of an edited object into a copy of an existing one.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using DevComponents.DotNetBar.Controls;
using PlugInRDP.DataObjects;
using PlugInRDP.Properties;

namespace PlugInRDP.Controls
{
public class LocalResourcesPropertiesControl : UserControl, IPropertiesControl, IPropertiesControlMultiEditCustomizeProperties
    {
    // =====================================================================
    #region FIELDS
    private RDPLocalResourcesProperties m_Properties;
    /// <summary>
    /// Holds the object last given to the Properties setter, or a new default one; the getter never
    /// returns it, because edits are gathered in m_Properties instead.
    /// </summary>
    private RDPLocalResourcesProperties m_OrgProperties;
    /// <summary>
    /// Written by the ReadOnly setter and read only there to set each control's Enabled state.
    /// </summary>
    private bool m_ReadOnly;
    private IContainer components;
    private TableLayoutPanel tableLayoutPanel1;
    private CheckBox checkBoxPrinter;
    private CheckBox checkBoxClipboard;
    private CheckBox checkBoxDiskDrives;
    private CheckBox checkBoxPnpDevices;
    private CheckBox checkBoxSerialPorts;
    private CheckBox checkBoxSmartCards;
    private DevComponents.DotNetBar.LabelX labelXKeyboard;
    private DevComponents.DotNetBar.LabelX labelXRemoteAudioSettings;
    private DevComponents.DotNetBar.LabelX labelXRedirect;
    private Label labelKeyboardCombinations;
    private Label labelRemoteAudioPlayback;
    private Label labelRemoteAudioRecording;
    private ComboBoxEx comboBoxExKeyboard;
    private ComboBoxEx comboBoxExPlayback;
    private ComboBoxEx comboBoxExRecording;
    /// <summary>
    /// These nine boxes are hidden in InitializeComponent; each Tag is "MultiEdit:" followed by one
    /// of the nine tag strings tested in CustomizePropertiesWithMultiEditTags.
    /// </summary>
    private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX9;
    private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX8;
    private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX7;
    private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX6;
    private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX5;
    private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX3;
    private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX2;
    private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX1;
    private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX4;
    #endregion
    // =====================================================================
    public LocalResourcesPropertiesControl()
        {
        InitializeComponent();
        LocalizeControls();
        // Runs after InitializeComponent so the child controls already exist to receive the
        // handlers.
        RegisterFocusLostHandlers(this.Controls);
        }
    // =====================================================================
    #region METHODS

    // ---------------------------------------------------------------------
    private void RegisterFocusLostHandlers(ControlCollection controls)
        {
        foreach (Control c in controls)
            {
            // Recursing first reaches controls nested inside tableLayoutPanel1, so every check box
            // and drop-down gets the handler, not just the panel itself.
            RegisterFocusLostHandlers(c.Controls);
            c.LostFocus += ValueChanged;
            }
        }
    // ---------------------------------------------------------------------
    private void ValueChanged(object sender, EventArgs e)
        {
        // Rebuilds every field of m_Properties from the controls, not only the one that lost
        // focus.
        GetProperties();
        }
    // ---------------------------------------------------------------------
    private void LocalizeControls()
        {
        labelXRedirect.Text = Resources.Properties_LocalResources_RedirectTheFollowing;
        labelXKeyboard.Text = Resources.Properties_LocalResources_Keyboard;
        labelXRemoteAudioSettings.Text = Resources.Properties_LocalResources_AudioSettings;
        labelKeyboardCombinations.Text = Resources.Properties_LocalResources_KeyboardCombinations;

        // Clearing first makes the first added item index 0, and the order of the Add calls sets
        // which enum value each index stands for. For example, the third keyboard item (index 2)
        // maps to KeyboardMode value 2 in SetProperties and GetProperties.
        comboBoxExKeyboard.Items.Clear();
        comboBoxExKeyboard.Items.Add(Resources.Properties_LocalResources_Keyboard_ApplyLocally);
        comboBoxExKeyboard.Items.Add(Resources.Properties_LocalResources_Keyboard_ApplyRemote);
        comboBoxExKeyboard.Items.Add(Resources.Properties_LocalResources_Keyboard_OnlyInFullScreen);

        comboBoxExPlayback.Items.Clear();
        comboBoxExPlayback.Items.Add(Resources.Properties_LocalResources_RemoteAudio_Redirect);
        comboBoxExPlayback.Items.Add(Resources.Properties_LocalResources_RemoteAudio_PlayOnServer);
        comboBoxExPlayback.Items.Add(Resources.Properties_LocalResources_RemoteAudio_None);
        labelRemoteAudioPlayback.Text = Resources.Properties_LocalResources_AudioPlayback;
        labelRemoteAudioRecording.Text = Resources.Properties_LocalResources_AudioRecording;

        comboBoxExRecording.Items.Clear();
        comboBoxExRecording.Items.Add(Resources.Properties_LocalResources_AudioRecording_RecordFromThisComputer);
        comboBoxExRecording.Items.Add(Resources.Properties_LocalResources_AudioRecording_DoNotRecord);

        checkBoxPrinter.Text = Resources.Properties_LocalResources_Printer;
        checkBoxClipboard.Text = Resources.Properties_LocalResources_Clipboard;
        checkBoxDiskDrives.Text = Resources.Properties_LocalResources_LocalDrives;
        checkBoxPnpDevices.Text = Resources.Properties_LocalResources_PlugAndPlay;
        checkBoxSerialPorts.Text = Resources.Properties_LocalResources_Serial;
        checkBoxSmartCards.Text = Resources.Properties_LocalResources_SmartCard;
        }
    // ---------------------------------------------------------------------
    /// <summary>
    /// The call to GetProperties assures that the latest values of UI components 
    /// are reflected in the property object.
    /// </summary>
    public object Properties
        {
        get
            {
            // Syncs the controls into m_Properties before returning it. The same instance is
            // returned on every read, so a caller holding an earlier reference also sees later
            // edits.
            GetProperties();
            return m_Properties;
            }
        set
            {
            // Any value that is not an RDPLocalResourcesProperties, including null, resets the
            // controls to a default object.
            if (value != null && value is RDPLocalResourcesProperties)
                m_OrgProperties = (RDPLocalResourcesProperties)value;
            else
                m_OrgProperties = new RDPLocalResourcesProperties();
            
            // Only the controls are updated here; m_Properties keeps its old field values until
            // the next GetProperties call.
            SetProperties(m_OrgProperties);
            }
        }

    // ---------------------------------------------------------------------

    public bool ReadOnly
        {
        // Write-only. The section title labels and the hidden multi-edit boxes are not toggled;
        // only the editing controls and their row labels are.
        set
            {
            m_ReadOnly = value;
            checkBoxClipboard.Enabled = !m_ReadOnly;
            checkBoxDiskDrives.Enabled = !m_ReadOnly;
            checkBoxPnpDevices.Enabled = !m_ReadOnly;
            checkBoxPrinter.Enabled = !m_ReadOnly;
            checkBoxSerialPorts.Enabled = !m_ReadOnly;
            checkBoxSmartCards.Enabled = !m_ReadOnly;
            comboBoxExKeyboard.Enabled = !m_ReadOnly;
            comboBoxExPlayback.Enabled = !m_ReadOnly;
            comboBoxExRecording.Enabled = !m_ReadOnly;
            labelKeyboardCombinations.Enabled = !m_ReadOnly;
            labelRemoteAudioPlayback.Enabled = !m_ReadOnly;
            labelRemoteAudioRecording.Enabled = !m_ReadOnly;
            }
        }
    // ---------------------------------------------------------------------
    private void SetProperties(RDPLocalResourcesProperties props)
        {
        // Lokala uppkopplingsresurser
        checkBoxClipboard.Checked = props.ClipBoard;
        // Each check box mirrors one boolean field one-to-one, the same pairing GetProperties
        // reverses.
        checkBoxDiskDrives.Checked = props.LocalDrives;
        checkBoxPnpDevices.Checked = props.PlugAndPlayDevices;
        checkBoxPrinter.Checked = props.Printer;
        checkBoxSerialPorts.Checked = props.Serial;
        checkBoxSmartCards.Checked = props.SmartCard;
        // The enum's numeric value becomes the list position; for example, a RemoteAudioPlayback
        // value of 1 selects the second playback item.
        comboBoxExKeyboard.SelectedIndex = (int)props.KeyboardMode;
        comboBoxExPlayback.SelectedIndex = (int)props.RemoteAudioPlayback;
        comboBoxExRecording.SelectedIndex = (int)props.RemoteAudioRecording;
        }
    // ---------------------------------------------------------------------
    private void GetProperties()
        {
        // Created lazily on the first read, then reused so every later call overwrites the fields
        // of the same instance.
        if (m_Properties == null)
            m_Properties = new RDPLocalResourcesProperties();

        // Lokala uppkopplingsresurser
        m_Properties.ClipBoard = checkBoxClipboard.Checked;
        m_Properties.LocalDrives = checkBoxDiskDrives.Checked;
        m_Properties.PlugAndPlayDevices = checkBoxPnpDevices.Checked;
        m_Properties.Printer = checkBoxPrinter.Checked;
        m_Properties.Serial = checkBoxSerialPorts.Checked;
        m_Properties.SmartCard = checkBoxSmartCards.Checked;
        // The selected index is cast as it stands; with no item selected the ComboBox reports -1,
        // and that value is stored in the enum field.
        m_Properties.KeyboardMode = (RDPLocalResourcesProperties.RDPKeyboardMode)comboBoxExKeyboard.SelectedIndex;
        m_Properties.RemoteAudioPlayback = (RDPLocalResourcesProperties.RDPRemoteAudioPlayback)comboBoxExPlayback.SelectedIndex;
        m_Properties.RemoteAudioRecording = (RDPLocalResourcesProperties.RDPRemoteAudioRecording)comboBoxExRecording.SelectedIndex;
        }

    // ---------------------------------------------------------------------

    public object CustomizePropertiesWithMultiEditTags(object oldProperties, object customizedProperties, List<string> multiEditTags)
        {
        // Both arguments must be RDPLocalResourcesProperties; otherwise the method falls through
        // and returns null.
        if(oldProperties is RDPLocalResourcesProperties 
            && customizedProperties is RDPLocalResourcesProperties)
            {
            // Works on the object returned by Clone rather than on oldProperties itself, so the
            // merged result is a separate object from the caller's.
            RDPLocalResourcesProperties oldProps =
                (RDPLocalResourcesProperties)((RDPLocalResourcesProperties)oldProperties).Clone();

            RDPLocalResourcesProperties customProps =
                (RDPLocalResourcesProperties)customizedProperties;


            // Each tag copies exactly one field from the customized object, and untagged fields
            // keep their old values. For example, the tags RdpPrinter and RdpClipboard produce a
            // copy whose Printer and ClipBoard come from customizedProperties while the other
            // seven fields stay as in oldProperties.
            if(multiEditTags.Contains("RdpApplyWindowsKeys"))
                oldProps.KeyboardMode = customProps.KeyboardMode;
            
            // The tag RdpRemoteAudio covers playback only; recording has its own tag below.
            if(multiEditTags.Contains("RdpRemoteAudio"))
                oldProps.RemoteAudioPlayback = customProps.RemoteAudioPlayback;

            if (multiEditTags.Contains("RdpRemoteAudioRecording"))
                oldProps.RemoteAudioRecording = customProps.RemoteAudioRecording;

            if (multiEditTags.Contains("RdpPrinter"))
                oldProps.Printer = customProps.Printer;

            if (multiEditTags.Contains("RdpClipboard"))
                oldProps.ClipBoard = customProps.ClipBoard;

            if (multiEditTags.Contains("RdpDiskDrives"))
                oldProps.LocalDrives = customProps.LocalDrives;

            if (multiEditTags.Contains("RdpPlugAndPlay"))
                oldProps.PlugAndPlayDevices = customProps.PlugAndPlayDevices;

            if (multiEditTags.Contains("RdpSerialPorts"))
                oldProps.Serial = customProps.Serial;

            if (multiEditTags.Contains("RdpSmartCard"))
                oldProps.SmartCard = customProps.SmartCard;

            // Returns the merged copy even when no tag matched, in which case it equals the cloned
            // old settings.
            return oldProps;
            }

        // Reached only when either argument has a different type.
        return null;
        }

    // ---------------------------------------------------------------------
    /// <summary> 
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose(bool disposing)
        {
        // The container is disposed only on an explicit Dispose call (disposing true), not during
        // finalization.
        if (disposing && (components != null))
            components.Dispose();

        base.Dispose(disposing);
        }

    #endregion
    // =====================================================================
    #region Windows.Forms Designer generated code

    /// <summary> 
    /// Required method for Designer support - do not modify 
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.checkBoxX9 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX8 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX7 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX6 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX5 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX3 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX2 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX1 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX4 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxPrinter = new System.Windows.Forms.CheckBox();
            this.checkBoxClipboard = new System.Windows.Forms.CheckBox();
            this.checkBoxDiskDrives = new System.Windows.Forms.CheckBox();
            this.checkBoxPnpDevices = new System.Windows.Forms.CheckBox();
            this.checkBoxSerialPorts = new System.Windows.Forms.CheckBox();
            this.checkBoxSmartCards = new System.Windows.Forms.CheckBox();
            this.labelXKeyboard = new DevComponents.DotNetBar.LabelX();
            this.labelXRemoteAudioSettings = new DevComponents.DotNetBar.LabelX();
            this.labelXRedirect = new DevComponents.DotNetBar.LabelX();
            this.labelKeyboardCombinations = new System.Windows.Forms.Label();
            this.labelRemoteAudioPlayback = new System.Windows.Forms.Label();
            this.labelRemoteAudioRecording = new System.Windows.Forms.Label();
            this.comboBoxExKeyboard = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.comboBoxExPlayback = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.comboBoxExRecording = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.AutoScroll = true;
            this.tableLayoutPanel1.ColumnCount = 4;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX9, 0, 11);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX8, 0, 10);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX7, 0, 7);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX6, 0, 8);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX5, 0, 9);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX3, 0, 6);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX2, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX1, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX4, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxPrinter, 1, 6);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxClipboard, 1, 7);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxDiskDrives, 1, 8);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxPnpDevices, 1, 9);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxSerialPorts, 1, 10);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxSmartCards, 1, 11);
            this.tableLayoutPanel1.Controls.Add(this.labelXKeyboard, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.labelXRemoteAudioSettings, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.labelXRedirect, 0, 5);
            this.tableLayoutPanel1.Controls.Add(this.labelKeyboardCombinations, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelRemoteAudioPlayback, 1, 3);
            this.tableLayoutPanel1.Controls.Add(this.labelRemoteAudioRecording, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExKeyboard, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExPlayback, 2, 3);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExRecording, 2, 4);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 13;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(643, 371);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // checkBoxX9
            // 
            this.checkBoxX9.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX9.BackgroundStyle.Class = "";
            this.checkBoxX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX9.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX9.Location = new System.Drawing.Point(3, 324);
            this.checkBoxX9.Name = "checkBoxX9";
            this.checkBoxX9.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX9.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX9.TabIndex = 22;
            this.checkBoxX9.Tag = "MultiEdit:RdpSmartCard";
            this.checkBoxX9.Visible = false;
            // 
            // checkBoxX8
            // 
            this.checkBoxX8.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX8.BackgroundStyle.Class = "";
            this.checkBoxX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX8.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX8.Location = new System.Drawing.Point(3, 297);
            this.checkBoxX8.Name = "checkBoxX8";
            this.checkBoxX8.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX8.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX8.TabIndex = 20;
            this.checkBoxX8.Tag = "MultiEdit:RdpSerialPorts";
            this.checkBoxX8.Visible = false;
            // 
            // checkBoxX7
            // 
            this.checkBoxX7.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX7.BackgroundStyle.Class = "";
            this.checkBoxX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX7.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX7.Location = new System.Drawing.Point(3, 216);
            this.checkBoxX7.Name = "checkBoxX7";
            this.checkBoxX7.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX7.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX7.TabIndex = 14;
            this.checkBoxX7.Tag = "MultiEdit:RdpClipboard";
            this.checkBoxX7.Visible = false;
            // 
            // checkBoxX6
            // 
            this.checkBoxX6.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX6.BackgroundStyle.Class = "";
            this.checkBoxX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX6.Location = new System.Drawing.Point(3, 243);
            this.checkBoxX6.Name = "checkBoxX6";
            this.checkBoxX6.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX6.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX6.TabIndex = 16;
            this.checkBoxX6.Tag = "MultiEdit:RdpDiskDrives";
            this.checkBoxX6.Visible = false;
            // 
            // checkBoxX5
            // 
            this.checkBoxX5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX5.BackgroundStyle.Class = "";
            this.checkBoxX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX5.Location = new System.Drawing.Point(3, 270);
            this.checkBoxX5.Name = "checkBoxX5";
            this.checkBoxX5.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX5.TabIndex = 18;
            this.checkBoxX5.Tag = "MultiEdit:RdpPlugAndPlay";
            this.checkBoxX5.Visible = false;
            // 
            // checkBoxX3
            // 
            this.checkBoxX3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX3.BackgroundStyle.Class = "";
            this.checkBoxX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX3.Location = new System.Drawing.Point(3, 189);
            this.checkBoxX3.Name = "checkBoxX3";
            this.checkBoxX3.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX3.TabIndex = 12;
            this.checkBoxX3.Tag = "MultiEdit:RdpPrinter";
            this.checkBoxX3.Visible = false;
            // 
            // checkBoxX2
            // 
            this.checkBoxX2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX2.BackgroundStyle.Class = "";
            this.checkBoxX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX2.Location = new System.Drawing.Point(3, 38);
            this.checkBoxX2.Name = "checkBoxX2";
            this.checkBoxX2.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX2.TabIndex = 1;
            this.checkBoxX2.Tag = "MultiEdit:RdpApplyWindowsKeys";
            this.checkBoxX2.Visible = false;
            // 
            // checkBoxX1
            // 
            this.checkBoxX1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX1.BackgroundStyle.Class = "";
            this.checkBoxX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX1.Location = new System.Drawing.Point(3, 127);
            this.checkBoxX1.Name = "checkBoxX1";
            this.checkBoxX1.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX1.TabIndex = 8;
            this.checkBoxX1.Tag = "MultiEdit:RdpRemoteAudioRecording";
            this.checkBoxX1.Visible = false;
            // 
            // checkBoxX4
            // 
            this.checkBoxX4.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX4.BackgroundStyle.Class = "";
            this.checkBoxX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX4.Location = new System.Drawing.Point(3, 100);
            this.checkBoxX4.Name = "checkBoxX4";
            this.checkBoxX4.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX4.TabIndex = 5;
            this.checkBoxX4.Tag = "MultiEdit:RdpRemoteAudio";
            this.checkBoxX4.Visible = false;
            // 
            // checkBoxPrinter
            // 
            this.checkBoxPrinter.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxPrinter, 3);
            this.checkBoxPrinter.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxPrinter.Location = new System.Drawing.Point(28, 189);
            this.checkBoxPrinter.Name = "checkBoxPrinter";
            this.checkBoxPrinter.Size = new System.Drawing.Size(612, 21);
            this.checkBoxPrinter.TabIndex = 13;
            this.checkBoxPrinter.Text = "Printer";
            // 
            // checkBoxClipboard
            // 
            this.checkBoxClipboard.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxClipboard, 3);
            this.checkBoxClipboard.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxClipboard.Location = new System.Drawing.Point(28, 216);
            this.checkBoxClipboard.Name = "checkBoxClipboard";
            this.checkBoxClipboard.Size = new System.Drawing.Size(612, 21);
            this.checkBoxClipboard.TabIndex = 15;
            this.checkBoxClipboard.Text = "Clipboard";
            // 
            // checkBoxDiskDrives
            // 
            this.checkBoxDiskDrives.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxDiskDrives, 3);
            this.checkBoxDiskDrives.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxDiskDrives.Location = new System.Drawing.Point(28, 243);
            this.checkBoxDiskDrives.Name = "checkBoxDiskDrives";
            this.checkBoxDiskDrives.Size = new System.Drawing.Size(612, 21);
            this.checkBoxDiskDrives.TabIndex = 17;
            this.checkBoxDiskDrives.Text = "Disk drives (Clipboard must also be selected)";
            this.checkBoxDiskDrives.UseVisualStyleBackColor = true;
            // 
            // checkBoxPnpDevices
            // 
            this.checkBoxPnpDevices.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxPnpDevices, 3);
            this.checkBoxPnpDevices.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxPnpDevices.Location = new System.Drawing.Point(28, 270);
            this.checkBoxPnpDevices.Name = "checkBoxPnpDevices";
            this.checkBoxPnpDevices.Size = new System.Drawing.Size(612, 21);
            this.checkBoxPnpDevices.TabIndex = 19;
            this.checkBoxPnpDevices.Text = "Supported Plug and Play (PnP) devices";
            this.checkBoxPnpDevices.UseVisualStyleBackColor = true;
            // 
            // checkBoxSerialPorts
            // 
            this.checkBoxSerialPorts.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxSerialPorts, 3);
            this.checkBoxSerialPorts.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxSerialPorts.Location = new System.Drawing.Point(28, 297);
            this.checkBoxSerialPorts.Name = "checkBoxSerialPorts";
            this.checkBoxSerialPorts.Size = new System.Drawing.Size(612, 21);
            this.checkBoxSerialPorts.TabIndex = 21;
            this.checkBoxSerialPorts.Text = "Serial Ports";
            this.checkBoxSerialPorts.UseVisualStyleBackColor = true;
            // 
            // checkBoxSmartCards
            // 
            this.checkBoxSmartCards.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxSmartCards, 3);
            this.checkBoxSmartCards.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxSmartCards.Location = new System.Drawing.Point(28, 324);
            this.checkBoxSmartCards.Name = "checkBoxSmartCards";
            this.checkBoxSmartCards.Size = new System.Drawing.Size(612, 21);
            this.checkBoxSmartCards.TabIndex = 23;
            this.checkBoxSmartCards.Text = "Smart cards";
            this.checkBoxSmartCards.UseVisualStyleBackColor = true;
            // 
            // labelXKeyboard
            // 
            this.labelXKeyboard.BackgroundStyle.Class = "";
            this.labelXKeyboard.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.tableLayoutPanel1.SetColumnSpan(this.labelXKeyboard, 4);
            this.labelXKeyboard.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelXKeyboard.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelXKeyboard.Location = new System.Drawing.Point(3, 3);
            this.labelXKeyboard.Name = "labelXKeyboard";
            this.labelXKeyboard.Size = new System.Drawing.Size(637, 29);
            this.labelXKeyboard.TabIndex = 0;
            this.labelXKeyboard.Text = "Keyboard";
            // 
            // labelXRemoteAudioSettings
            // 
            this.labelXRemoteAudioSettings.BackgroundStyle.Class = "";
            this.labelXRemoteAudioSettings.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.tableLayoutPanel1.SetColumnSpan(this.labelXRemoteAudioSettings, 4);
            this.labelXRemoteAudioSettings.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelXRemoteAudioSettings.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelXRemoteAudioSettings.Location = new System.Drawing.Point(3, 65);
            this.labelXRemoteAudioSettings.Name = "labelXRemoteAudioSettings";
            this.labelXRemoteAudioSettings.Size = new System.Drawing.Size(637, 29);
            this.labelXRemoteAudioSettings.TabIndex = 4;
            this.labelXRemoteAudioSettings.Text = "Remote audio settings";
            // 
            // labelXRedirect
            // 
            this.labelXRedirect.BackgroundStyle.Class = "";
            this.labelXRedirect.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.tableLayoutPanel1.SetColumnSpan(this.labelXRedirect, 4);
            this.labelXRedirect.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelXRedirect.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelXRedirect.Location = new System.Drawing.Point(3, 154);
            this.labelXRedirect.Name = "labelXRedirect";
            this.labelXRedirect.Size = new System.Drawing.Size(637, 29);
            this.labelXRedirect.TabIndex = 11;
            this.labelXRedirect.Text = "Redirect the following";
            // 
            // labelKeyboardCombinations
            // 
            this.labelKeyboardCombinations.AutoSize = true;
            this.labelKeyboardCombinations.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelKeyboardCombinations.Location = new System.Drawing.Point(28, 35);
            this.labelKeyboardCombinations.Name = "labelKeyboardCombinations";
            this.labelKeyboardCombinations.Size = new System.Drawing.Size(194, 27);
            this.labelKeyboardCombinations.TabIndex = 2;
            this.labelKeyboardCombinations.Text = "Apply Window key combinations (for example Alt+Tab):";
            this.labelKeyboardCombinations.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // labelRemoteAudioPlayback
            // 
            this.labelRemoteAudioPlayback.AutoSize = true;
            this.labelRemoteAudioPlayback.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelRemoteAudioPlayback.Location = new System.Drawing.Point(28, 97);
            this.labelRemoteAudioPlayback.Name = "labelRemoteAudioPlayback";
            this.labelRemoteAudioPlayback.Size = new System.Drawing.Size(194, 27);
            this.labelRemoteAudioPlayback.TabIndex = 6;
            this.labelRemoteAudioPlayback.Text = "Remote audio playback:";
            this.labelRemoteAudioPlayback.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // labelRemoteAudioRecording
            // 
            this.labelRemoteAudioRecording.AutoSize = true;
            this.labelRemoteAudioRecording.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelRemoteAudioRecording.Location = new System.Drawing.Point(28, 124);
            this.labelRemoteAudioRecording.Name = "labelRemoteAudioRecording";
            this.labelRemoteAudioRecording.Size = new System.Drawing.Size(194, 27);
            this.labelRemoteAudioRecording.TabIndex = 9;
            this.labelRemoteAudioRecording.Text = "Remote audio recording:";
            this.labelRemoteAudioRecording.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // comboBoxExKeyboard
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExKeyboard, 2);
            this.comboBoxExKeyboard.DisplayMember = "Text";
            this.comboBoxExKeyboard.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxExKeyboard.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExKeyboard.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExKeyboard.FormattingEnabled = true;
            this.comboBoxExKeyboard.ItemHeight = 14;
            this.comboBoxExKeyboard.Location = new System.Drawing.Point(228, 38);
            this.comboBoxExKeyboard.Name = "comboBoxExKeyboard";
            this.comboBoxExKeyboard.Size = new System.Drawing.Size(412, 20);
            this.comboBoxExKeyboard.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.comboBoxExKeyboard.TabIndex = 3;
            // 
            // comboBoxExPlayback
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExPlayback, 2);
            this.comboBoxExPlayback.DisplayMember = "Text";
            this.comboBoxExPlayback.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxExPlayback.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExPlayback.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExPlayback.FormattingEnabled = true;
            this.comboBoxExPlayback.ItemHeight = 14;
            this.comboBoxExPlayback.Location = new System.Drawing.Point(228, 100);
            this.comboBoxExPlayback.Name = "comboBoxExPlayback";
            this.comboBoxExPlayback.Size = new System.Drawing.Size(412, 20);
            this.comboBoxExPlayback.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.comboBoxExPlayback.TabIndex = 7;
            // 
            // comboBoxExRecording
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExRecording, 2);
            this.comboBoxExRecording.DisplayMember = "Text";
            this.comboBoxExRecording.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxExRecording.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExRecording.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExRecording.FormattingEnabled = true;
            this.comboBoxExRecording.ItemHeight = 14;
            this.comboBoxExRecording.Location = new System.Drawing.Point(228, 127);
            this.comboBoxExRecording.Name = "comboBoxExRecording";
            this.comboBoxExRecording.Size = new System.Drawing.Size(412, 20);
            this.comboBoxExRecording.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.comboBoxExRecording.TabIndex = 10;
            // 
            // LocalResourcesPropertiesControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "LocalResourcesPropertiesControl";
            this.Size = new System.Drawing.Size(643, 371);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);

    }

    #endregion
    }
}
