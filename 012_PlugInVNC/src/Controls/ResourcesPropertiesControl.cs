/*
 * Edits VNC resource settings in a Windows Forms user control. The Properties setter stores a
 * clone of the incoming VNCResourcesProperties and pushes its values into three check boxes and
 * two drop-down lists. The getter, and the LostFocus event of every control, pull the current GUI
 * state back into that stored object. Both copy directions share the one stored object, so
 * Properties has to be set before any control loses focus or the getter is read. For editing many
 * objects at once, CustomizePropertiesWithMultiEditTags copies only the tagged fields of an edited
 * object onto a copy of the first object's settings.
 */
namespace PlugInVNC.Controls
{
	using System.ComponentModel;
	using System.Windows.Forms;

	using CloudAdminAPI.Interfaces;
	using PlugInVNC.DataObjects;
	using PlugInVNC.Properties;

	/// <summary>
	/// VNC resources properties user control.
	/// </summary>
	public class ResourcesPropertiesControl : UserControl, IPropertiesControl, IPropertiesControlMultiEditCustomizeProperties
	{
		/// <summary>
		/// VNC properties.
		/// </summary>
		private VNCResourcesProperties m_Properties;

		/// <summary>
		/// Set control to read only.
		/// </summary>
		private bool m_ReadOnly;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private IContainer components;

		/// <summary>
		/// Initializes a new instance of the ResourcesPropertiesControl class.
		/// </summary>
		public ResourcesPropertiesControl()
		{
			// InitializeComponent must run first because it creates the controls that
			// LocalizeControls and the handler registration reach through these fields; controls
			// added after construction get no LostFocus handler.
			this.InitializeComponent();
			this.LocalizeControls();
			RegisterFocusLostHandlers(this.Controls);
		}

		/// <summary>
		/// Walks the control tree depth first, hooking a child's descendants before the child
		/// itself, so every nested control refreshes the stored properties when it loses focus,
		/// including labels and the layout panel.
		/// </summary>
		private void RegisterFocusLostHandlers(Control.ControlCollection controls)
		{
			foreach (Control control in controls)
			{
				RegisterFocusLostHandlers(control.Controls);
				control.LostFocus += ValueChanged;
			}
		}

		void ValueChanged(object sender, System.EventArgs e)
		{
			// Copies every GUI value, not only the sender's, into the stored object, so the sender
			// and event data are not used.
			GetProperties();
		}

		private void LocalizeControls()
		{
			this.checkBoxClipboard.Text = Resources.Properties_Clipboard;
			this.checkBoxButtonMouseEmulation.Text = Resources.Properties_Mouse3Buttons;
			this.checkBoxSwapMouseButtons.Text = Resources.Properties_SwapMouseButtons;
			this.labelCursor.Text = Resources.Properties_Cursor;
			this.labelLocalCursorShape.Text = Resources.Properties_CursorShape;                        
			this.labelXGeneral.Text = Resources.Properties_General_Caption;
			this.labelXMouse.Text = Resources.Properties_Mouse_Caption;

			// Setup cursor combo box
			this.comboBoxExCursor.Items.Clear();
			this.comboBoxExCursor.Items.Add(Resources.Cursor_TrackLocally);
			this.comboBoxExCursor.Items.Add(Resources.Cursor_RemoteDeal);
			this.comboBoxExCursor.Items.Add(Resources.Cursor_DontShow);

			// Setup cursor shape combo box
			this.comboBoxExCursorShape.Items.Clear();
			// The same order rule applies here against VNCCursorShapeTypes.
			this.comboBoxExCursorShape.Items.Add(Resources.CursorShape_NoCursor);
			this.comboBoxExCursorShape.Items.Add(Resources.CursorShape_DotCursor);
			this.comboBoxExCursorShape.Items.Add(Resources.CursorShape_NormalCursor);
			this.comboBoxExCursorShape.Items.Add(Resources.CursorShape_SmallCursor);
		}

		#region IPropertiesControl Members

		/// <summary>
		/// Properties object for configuration.
		/// </summary>
		public object Properties
		{
			get
			{
				// Syncs from the GUI first, then returns the stored instance itself rather than a
				// copy, so later GUI changes keep altering the returned object.
				GetProperties();
				return this.m_Properties;
			}

			set
			{
				// Stores the result of Clone rather than the caller's object; anything else, null
				// included, yields a new default object.
				if (value is VNCResourcesProperties)
				{
					this.m_Properties = (VNCResourcesProperties)((VNCResourcesProperties)value).Clone();
				}
				else
				{
					this.m_Properties = new VNCResourcesProperties();
				}

				SetProperties();
			}
		}

		/// <summary>
		/// Copy properties to GUI.
		/// </summary>
		private void SetProperties()
		{
			this.checkBoxClipboard.Checked = this.m_Properties.Clipboard;
			this.checkBoxButtonMouseEmulation.Checked = this.m_Properties.MouseButtonEmulation;
			this.checkBoxSwapMouseButtons.Checked = this.m_Properties.SwapMouseButtons;
			// Example: a CursorType whose value is 2 selects the third item, the one added from
			// Cursor_DontShow.
			this.comboBoxExCursor.SelectedIndex = (int)this.m_Properties.CursorType;
			this.comboBoxExCursorShape.SelectedIndex = (int)this.m_Properties.CursorShapeType;			
		}

		/// <summary>
		/// Copy GUI properties to data object.
		/// </summary>
		private void GetProperties()
		{
			this.m_Properties.Clipboard = this.checkBoxClipboard.Checked;
			this.m_Properties.MouseButtonEmulation = this.checkBoxButtonMouseEmulation.Checked;
			this.m_Properties.SwapMouseButtons = this.checkBoxSwapMouseButtons.Checked;
			// With nothing selected, SelectedIndex is -1 and the cast stores -1 as the enum value.
			this.m_Properties.CursorType = (VNCCursorTypes)this.comboBoxExCursor.SelectedIndex;
			this.m_Properties.CursorShapeType = (VNCCursorShapeTypes)this.comboBoxExCursorShape.SelectedIndex;						
		}

		/// <summary>
		/// Set control in read-only mode.
		/// </summary>
		public bool ReadOnly
		{
			set
			{
				// The property has only a setter; the two caption labels, labelXGeneral and
				// labelXMouse, stay enabled either way.
				this.m_ReadOnly = value;
				this.labelCursor.Enabled = !this.m_ReadOnly;
				this.labelLocalCursorShape.Enabled = !this.m_ReadOnly;
				this.checkBoxClipboard.Enabled = !this.m_ReadOnly;
				this.checkBoxButtonMouseEmulation.Enabled = !this.m_ReadOnly;
				this.checkBoxSwapMouseButtons.Enabled = !this.m_ReadOnly;
				this.comboBoxExCursor.Enabled = !m_ReadOnly;
				this.comboBoxExCursorShape.Enabled = !this.m_ReadOnly;
			}
		}

		#endregion

		#region IPropertiesControlMultiEditCustomizeProperties Members

		/// <summary>
		/// Method to customize properties when editing multiple objects. The result of the method will be used to
		/// edit all selected objects.
		/// </summary>
		/// <param name="oldProperties">Properties of first selected object.</param>
		/// <param name="customizedProperties">Customized properties returned by this control.</param>
		/// <param name="multiEditTags">List of tags used by this plug-in.</param>
		/// <returns>Properties result to use.</returns>
		public object CustomizePropertiesWithMultiEditTags(object oldProperties, object customizedProperties, System.Collections.Generic.List<string> multiEditTags)
		{
			// Returns null unless both arguments are VNCResourcesProperties; multiEditTags must
			// not be null, since Contains is called on it.
			if ((oldProperties is VNCResourcesProperties) && (customizedProperties is VNCResourcesProperties))
			{
				// Starts from a clone of the first object's settings and overwrites only the
				// fields whose tag is listed. Example: a list holding just VncCursor yields the
				// old settings with CursorType taken from customizedProperties. Duplicate tags
				// change nothing.
				VNCResourcesProperties vncOldProperties = (VNCResourcesProperties)((VNCResourcesProperties)oldProperties).Clone();
				VNCResourcesProperties vncCustomizedProperties = (VNCResourcesProperties)customizedProperties;

				if (multiEditTags.Contains("VncClipboard"))
				{
					vncOldProperties.Clipboard = vncCustomizedProperties.Clipboard;
				}

				if (multiEditTags.Contains("Vnc3MouseButtons"))
				{
					vncOldProperties.MouseButtonEmulation = vncCustomizedProperties.MouseButtonEmulation;
				}

				if (multiEditTags.Contains("VncSwapMouse"))
				{
					vncOldProperties.SwapMouseButtons = vncCustomizedProperties.SwapMouseButtons;
				}

				if (multiEditTags.Contains("VncCursor"))
				{
					vncOldProperties.CursorType = vncCustomizedProperties.CursorType;
				}

				if (multiEditTags.Contains("VncLocalCursor"))
				{
					vncOldProperties.CursorShapeType = vncCustomizedProperties.CursorShapeType;
				}

				return vncOldProperties;
			}

			return null;
		}

		#endregion

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			// Designer components are disposed only on an explicit dispose, not when called from a
			// finalizer.
			if (disposing && (this.components != null))
			{
				this.components.Dispose();
			}

			base.Dispose(disposing);
		}

		#region Component Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
			this.checkBoxX5 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.checkBoxX3 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.checkBoxX2 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.checkBoxX1 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.checkBoxX4 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.labelXGeneral = new DevComponents.DotNetBar.LabelX();
			this.labelXMouse = new DevComponents.DotNetBar.LabelX();
			this.checkBoxClipboard = new System.Windows.Forms.CheckBox();
			this.checkBoxButtonMouseEmulation = new System.Windows.Forms.CheckBox();
			this.checkBoxSwapMouseButtons = new System.Windows.Forms.CheckBox();
			this.labelCursor = new System.Windows.Forms.Label();
			this.labelLocalCursorShape = new System.Windows.Forms.Label();
			this.comboBoxExCursor = new DevComponents.DotNetBar.Controls.ComboBoxEx();
			this.comboBoxExCursorShape = new DevComponents.DotNetBar.Controls.ComboBoxEx();
			this.tableLayoutPanel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// tableLayoutPanel1
			// 
			this.tableLayoutPanel1.AutoScroll = true;
			this.tableLayoutPanel1.ColumnCount = 4;
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX5, 0, 6);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX3, 0, 5);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX2, 0, 4);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX1, 0, 1);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX4, 0, 3);
			this.tableLayoutPanel1.Controls.Add(this.labelXGeneral, 0, 0);
			this.tableLayoutPanel1.Controls.Add(this.labelXMouse, 0, 2);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxClipboard, 1, 1);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxButtonMouseEmulation, 1, 3);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxSwapMouseButtons, 1, 4);
			this.tableLayoutPanel1.Controls.Add(this.labelCursor, 1, 5);
			this.tableLayoutPanel1.Controls.Add(this.labelLocalCursorShape, 1, 6);
			this.tableLayoutPanel1.Controls.Add(this.comboBoxExCursor, 2, 5);
			this.tableLayoutPanel1.Controls.Add(this.comboBoxExCursorShape, 2, 6);
			this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
			this.tableLayoutPanel1.Name = "tableLayoutPanel1";
			this.tableLayoutPanel1.RowCount = 8;
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
			this.tableLayoutPanel1.Size = new System.Drawing.Size(612, 374);
			this.tableLayoutPanel1.TabIndex = 0;
			// 
			// checkBoxX5
			// 
			this.checkBoxX5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
			this.checkBoxX5.BackgroundStyle.Class = "";
			this.checkBoxX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxX5.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxX5.Location = new System.Drawing.Point(3, 181);
			this.checkBoxX5.Name = "checkBoxX5";
			this.checkBoxX5.Size = new System.Drawing.Size(19, 21);
			this.checkBoxX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxX5.TabIndex = 11;
			this.checkBoxX5.Tag = "MultiEdit:VncLocalCursor";
			this.checkBoxX5.Visible = false;
			// 
			// checkBoxX3
			// 
			this.checkBoxX3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
			this.checkBoxX3.BackgroundStyle.Class = "";
			this.checkBoxX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxX3.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxX3.Location = new System.Drawing.Point(3, 154);
			this.checkBoxX3.Name = "checkBoxX3";
			this.checkBoxX3.Size = new System.Drawing.Size(19, 21);
			this.checkBoxX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxX3.TabIndex = 8;
			this.checkBoxX3.Tag = "MultiEdit:VncCursor";
			this.checkBoxX3.Visible = false;
			// 
			// checkBoxX2
			// 
			this.checkBoxX2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
			this.checkBoxX2.BackgroundStyle.Class = "";
			this.checkBoxX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxX2.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxX2.Location = new System.Drawing.Point(3, 127);
			this.checkBoxX2.Name = "checkBoxX2";
			this.checkBoxX2.Size = new System.Drawing.Size(19, 21);
			this.checkBoxX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxX2.TabIndex = 6;
			this.checkBoxX2.Tag = "MultiEdit:VncSwapMouse";
			this.checkBoxX2.Visible = false;
			// 
			// checkBoxX1
			// 
			this.checkBoxX1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
			this.checkBoxX1.BackgroundStyle.Class = "";
			this.checkBoxX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxX1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxX1.Location = new System.Drawing.Point(3, 38);
			this.checkBoxX1.Name = "checkBoxX1";
			this.checkBoxX1.Size = new System.Drawing.Size(19, 21);
			this.checkBoxX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxX1.TabIndex = 1;
			this.checkBoxX1.Tag = "MultiEdit:VncClipboard";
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
			this.checkBoxX4.TabIndex = 4;
			this.checkBoxX4.Tag = "MultiEdit:Vnc3MouseButtons";
			this.checkBoxX4.Visible = false;
			// 
			// labelXGeneral
			// 
			this.labelXGeneral.BackgroundStyle.Class = "";
			this.labelXGeneral.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.tableLayoutPanel1.SetColumnSpan(this.labelXGeneral, 3);
			this.labelXGeneral.Dock = System.Windows.Forms.DockStyle.Fill;
			this.labelXGeneral.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.labelXGeneral.Location = new System.Drawing.Point(3, 3);
			this.labelXGeneral.Name = "labelXGeneral";
			this.labelXGeneral.Size = new System.Drawing.Size(606, 29);
			this.labelXGeneral.TabIndex = 0;
			this.labelXGeneral.Text = "General";
			// 
			// labelXMouse
			// 
			this.labelXMouse.BackgroundStyle.Class = "";
			this.labelXMouse.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.tableLayoutPanel1.SetColumnSpan(this.labelXMouse, 3);
			this.labelXMouse.Dock = System.Windows.Forms.DockStyle.Fill;
			this.labelXMouse.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.labelXMouse.Location = new System.Drawing.Point(3, 65);
			this.labelXMouse.Name = "labelXMouse";
			this.labelXMouse.Size = new System.Drawing.Size(606, 29);
			this.labelXMouse.TabIndex = 3;
			this.labelXMouse.Text = "Mouse";
			// 
			// checkBoxClipboard
			// 
			this.checkBoxClipboard.AutoSize = true;
			this.tableLayoutPanel1.SetColumnSpan(this.checkBoxClipboard, 2);
			this.checkBoxClipboard.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxClipboard.Location = new System.Drawing.Point(28, 38);
			this.checkBoxClipboard.Name = "checkBoxClipboard";
			this.checkBoxClipboard.Size = new System.Drawing.Size(581, 21);
			this.checkBoxClipboard.TabIndex = 2;
			this.checkBoxClipboard.Text = "Clipboard";
			this.checkBoxClipboard.UseVisualStyleBackColor = true;
			// 
			// checkBoxButtonMouseEmulation
			// 
			this.checkBoxButtonMouseEmulation.AutoSize = true;
			this.tableLayoutPanel1.SetColumnSpan(this.checkBoxButtonMouseEmulation, 2);
			this.checkBoxButtonMouseEmulation.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxButtonMouseEmulation.Location = new System.Drawing.Point(28, 100);
			this.checkBoxButtonMouseEmulation.Name = "checkBoxButtonMouseEmulation";
			this.checkBoxButtonMouseEmulation.Size = new System.Drawing.Size(581, 21);
			this.checkBoxButtonMouseEmulation.TabIndex = 5;
			this.checkBoxButtonMouseEmulation.Text = "3-button mouse emulation";
			this.checkBoxButtonMouseEmulation.UseVisualStyleBackColor = true;
			// 
			// checkBoxSwapMouseButtons
			// 
			this.checkBoxSwapMouseButtons.AutoSize = true;
			this.tableLayoutPanel1.SetColumnSpan(this.checkBoxSwapMouseButtons, 2);
			this.checkBoxSwapMouseButtons.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxSwapMouseButtons.Location = new System.Drawing.Point(28, 127);
			this.checkBoxSwapMouseButtons.Name = "checkBoxSwapMouseButtons";
			this.checkBoxSwapMouseButtons.Size = new System.Drawing.Size(581, 21);
			this.checkBoxSwapMouseButtons.TabIndex = 7;
			this.checkBoxSwapMouseButtons.Text = "Swap mouse buttons 2 and 3";
			this.checkBoxSwapMouseButtons.UseVisualStyleBackColor = true;
			// 
			// labelCursor
			// 
			this.labelCursor.AutoSize = true;
			this.labelCursor.Dock = System.Windows.Forms.DockStyle.Fill;
			this.labelCursor.Location = new System.Drawing.Point(28, 151);
			this.labelCursor.Name = "labelCursor";
			this.labelCursor.Size = new System.Drawing.Size(144, 27);
			this.labelCursor.TabIndex = 9;
			this.labelCursor.Text = "Cursor:";
			this.labelCursor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// labelLocalCursorShape
			// 
			this.labelLocalCursorShape.AutoSize = true;
			this.labelLocalCursorShape.Dock = System.Windows.Forms.DockStyle.Fill;
			this.labelLocalCursorShape.Location = new System.Drawing.Point(28, 178);
			this.labelLocalCursorShape.Name = "labelLocalCursorShape";
			this.labelLocalCursorShape.Size = new System.Drawing.Size(144, 27);
			this.labelLocalCursorShape.TabIndex = 12;
			this.labelLocalCursorShape.Text = "Local cursor shape:";
			this.labelLocalCursorShape.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// comboBoxExCursor
			// 
			this.comboBoxExCursor.DisplayMember = "Text";
			this.comboBoxExCursor.Dock = System.Windows.Forms.DockStyle.Fill;
			this.comboBoxExCursor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
			this.comboBoxExCursor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBoxExCursor.FormattingEnabled = true;
			this.comboBoxExCursor.ItemHeight = 14;
			this.comboBoxExCursor.Location = new System.Drawing.Point(178, 154);
			this.comboBoxExCursor.Name = "comboBoxExCursor";
			this.comboBoxExCursor.Size = new System.Drawing.Size(431, 20);
			this.comboBoxExCursor.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.comboBoxExCursor.TabIndex = 10;
			// 
			// comboBoxExCursorShape
			// 
			this.comboBoxExCursorShape.DisplayMember = "Text";
			this.comboBoxExCursorShape.Dock = System.Windows.Forms.DockStyle.Fill;
			this.comboBoxExCursorShape.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
			this.comboBoxExCursorShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBoxExCursorShape.FormattingEnabled = true;
			this.comboBoxExCursorShape.ItemHeight = 14;
			this.comboBoxExCursorShape.Location = new System.Drawing.Point(178, 181);
			this.comboBoxExCursorShape.Name = "comboBoxExCursorShape";
			this.comboBoxExCursorShape.Size = new System.Drawing.Size(431, 20);
			this.comboBoxExCursorShape.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.comboBoxExCursorShape.TabIndex = 13;
			// 
			// ResourcesPropertiesControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.tableLayoutPanel1);
			this.Name = "ResourcesPropertiesControl";
			this.Size = new System.Drawing.Size(612, 374);
			this.tableLayoutPanel1.ResumeLayout(false);
			this.tableLayoutPanel1.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion

        #region Private Member Variables
        private TableLayoutPanel tableLayoutPanel1;
        private DevComponents.DotNetBar.LabelX labelXGeneral;
        private DevComponents.DotNetBar.LabelX labelXMouse;
        private CheckBox checkBoxClipboard;
        private CheckBox checkBoxButtonMouseEmulation;
        private CheckBox checkBoxSwapMouseButtons;
        private Label labelCursor;
        private Label labelLocalCursorShape;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExCursor;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExCursorShape;
        #endregion

        /// <summary>
        /// Hidden check boxes whose tags are the names CustomizePropertiesWithMultiEditTags looks
        /// for, each prefixed with MultiEdit:; this code only creates and lays them out.
        /// </summary>
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX5;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX3;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX2;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX1;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX4;
	}
}
