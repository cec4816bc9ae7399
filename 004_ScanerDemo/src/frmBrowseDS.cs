/*
 * A dialog that lists the TWAIN data sources known to the shared TwainHelper and selects one of
 * them. On load it asks the helper for the number of sources, fetches their identities into
 * m_Sources and adds each product name to the combo box in the same order. Changing the combo
 * selection shows the identity at that index. Select passes the identity at the combo's index to
 * the helper and closes the dialog. Errors from the helper are shown in an error box, and the
 * dialog stays open.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace ScanerDemo
{
	/// <summary>
	/// Lists the TWAIN data sources with their identities and selects the chosen one by its
	/// identity.
	/// </summary>
	public class frmBrowseDS : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnSel;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.GroupBox grpSources;
		private System.Windows.Forms.ComboBox cmbSources;
		private System.Windows.Forms.GroupBox grpIdentity;
		private System.Windows.Forms.TextBox txtGroups;
		private System.Windows.Forms.TextBox txtProtocol;
		private System.Windows.Forms.TextBox txtVersion;
		private System.Windows.Forms.TextBox txtProductName;
		private System.Windows.Forms.TextBox txtProductFamily;
		private System.Windows.Forms.TextBox txtManufacturer;
		private System.Windows.Forms.TextBox txtId;

		private System.ComponentModel.Container components = null;

		private TwainHelper m_helper;
		/// <summary>
		/// Filled on load. Index i here matches combo item i; it stays null when no source exists.
		/// </summary>
		Twain_Def.TW_IDENTITY_4[] m_Sources;

		/// <summary>
		/// The helper is stored and used on load and on select; the form does not create it.
		/// </summary>
		public frmBrowseDS(TwainHelper theHelper)
		{
			m_helper = theHelper;

			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing && (components != null) )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			this.grpSources = new System.Windows.Forms.GroupBox();
			this.cmbSources = new System.Windows.Forms.ComboBox();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnSel = new System.Windows.Forms.Button();
			this.grpIdentity = new System.Windows.Forms.GroupBox();
			this.txtGroups = new System.Windows.Forms.TextBox();
			this.txtProtocol = new System.Windows.Forms.TextBox();
			this.txtVersion = new System.Windows.Forms.TextBox();
			this.txtProductName = new System.Windows.Forms.TextBox();
			this.txtProductFamily = new System.Windows.Forms.TextBox();
			this.txtManufacturer = new System.Windows.Forms.TextBox();
			this.txtId = new System.Windows.Forms.TextBox();
			this.label7 = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.grpSources.SuspendLayout();
			this.grpIdentity.SuspendLayout();
			this.SuspendLayout();
			// 
			// grpSources
			// 
			this.grpSources.Controls.Add(this.cmbSources);
			this.grpSources.Location = new System.Drawing.Point(8, 8);
			this.grpSources.Name = "grpSources";
			this.grpSources.Size = new System.Drawing.Size(368, 56);
			this.grpSources.TabIndex = 8;
			this.grpSources.TabStop = false;
			this.grpSources.Text = "Available Data Sources";
			// 
			// cmbSources
			// 
			this.cmbSources.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbSources.Location = new System.Drawing.Point(8, 24);
			this.cmbSources.Name = "cmbSources";
			this.cmbSources.Size = new System.Drawing.Size(352, 21);
			this.cmbSources.TabIndex = 0;
			this.cmbSources.SelectedIndexChanged += new System.EventHandler(this.cmbSources_SelectedIndexChanged);
			// 
			// btnCancel
			// 
			this.btnCancel.Location = new System.Drawing.Point(288, 288);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.TabIndex = 7;
			this.btnCancel.Text = "Cancel";
			// 
			// btnSel
			// 
			this.btnSel.Location = new System.Drawing.Point(200, 288);
			this.btnSel.Name = "btnSel";
			this.btnSel.TabIndex = 6;
			this.btnSel.Text = "Select";
			this.btnSel.Click += new System.EventHandler(this.btnSel_Click);
			// 
			// grpIdentity
			// 
			this.grpIdentity.Controls.Add(this.txtGroups);
			this.grpIdentity.Controls.Add(this.txtProtocol);
			this.grpIdentity.Controls.Add(this.txtVersion);
			this.grpIdentity.Controls.Add(this.txtProductName);
			this.grpIdentity.Controls.Add(this.txtProductFamily);
			this.grpIdentity.Controls.Add(this.txtManufacturer);
			this.grpIdentity.Controls.Add(this.txtId);
			this.grpIdentity.Controls.Add(this.label7);
			this.grpIdentity.Controls.Add(this.label6);
			this.grpIdentity.Controls.Add(this.label5);
			this.grpIdentity.Controls.Add(this.label4);
			this.grpIdentity.Controls.Add(this.label3);
			this.grpIdentity.Controls.Add(this.label2);
			this.grpIdentity.Controls.Add(this.label1);
			this.grpIdentity.Location = new System.Drawing.Point(8, 72);
			this.grpIdentity.Name = "grpIdentity";
			this.grpIdentity.Size = new System.Drawing.Size(368, 200);
			this.grpIdentity.TabIndex = 5;
			this.grpIdentity.TabStop = false;
			this.grpIdentity.Text = "Source identity";
			// 
			// txtGroups
			// 
			this.txtGroups.Location = new System.Drawing.Point(128, 168);
			this.txtGroups.Name = "txtGroups";
			this.txtGroups.ReadOnly = true;
			this.txtGroups.Size = new System.Drawing.Size(224, 20);
			this.txtGroups.TabIndex = 13;
			this.txtGroups.Text = "";
			// 
			// txtProtocol
			// 
			this.txtProtocol.Location = new System.Drawing.Point(128, 144);
			this.txtProtocol.Name = "txtProtocol";
			this.txtProtocol.ReadOnly = true;
			this.txtProtocol.Size = new System.Drawing.Size(224, 20);
			this.txtProtocol.TabIndex = 12;
			this.txtProtocol.Text = "";
			// 
			// txtVersion
			// 
			this.txtVersion.Location = new System.Drawing.Point(128, 120);
			this.txtVersion.Name = "txtVersion";
			this.txtVersion.ReadOnly = true;
			this.txtVersion.Size = new System.Drawing.Size(224, 20);
			this.txtVersion.TabIndex = 11;
			this.txtVersion.Text = "";
			// 
			// txtProductName
			// 
			this.txtProductName.Location = new System.Drawing.Point(128, 96);
			this.txtProductName.Name = "txtProductName";
			this.txtProductName.ReadOnly = true;
			this.txtProductName.Size = new System.Drawing.Size(224, 20);
			this.txtProductName.TabIndex = 10;
			this.txtProductName.Text = "";
			// 
			// txtProductFamily
			// 
			this.txtProductFamily.Location = new System.Drawing.Point(128, 72);
			this.txtProductFamily.Name = "txtProductFamily";
			this.txtProductFamily.ReadOnly = true;
			this.txtProductFamily.Size = new System.Drawing.Size(224, 20);
			this.txtProductFamily.TabIndex = 9;
			this.txtProductFamily.Text = "";
			// 
			// txtManufacturer
			// 
			this.txtManufacturer.Location = new System.Drawing.Point(128, 48);
			this.txtManufacturer.Name = "txtManufacturer";
			this.txtManufacturer.ReadOnly = true;
			this.txtManufacturer.Size = new System.Drawing.Size(224, 20);
			this.txtManufacturer.TabIndex = 8;
			this.txtManufacturer.Text = "";
			// 
			// txtId
			// 
			this.txtId.Location = new System.Drawing.Point(128, 24);
			this.txtId.Name = "txtId";
			this.txtId.ReadOnly = true;
			this.txtId.Size = new System.Drawing.Size(224, 20);
			this.txtId.TabIndex = 7;
			this.txtId.Text = "";
			// 
			// label7
			// 
			this.label7.Location = new System.Drawing.Point(8, 168);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(112, 16);
			this.label7.TabIndex = 6;
			this.label7.Text = "Supported groups:";
			this.label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(8, 144);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(112, 16);
			this.label6.TabIndex = 5;
			this.label6.Text = "Protocol:";
			this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(8, 120);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(112, 16);
			this.label5.TabIndex = 4;
			this.label5.Text = "Version:";
			this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(8, 96);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(112, 16);
			this.label4.TabIndex = 3;
			this.label4.Text = "Product name:";
			this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(8, 72);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(112, 16);
			this.label3.TabIndex = 2;
			this.label3.Text = "Product family:";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 48);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(112, 16);
			this.label2.TabIndex = 1;
			this.label2.Text = "Manufacturer:";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 24);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(112, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "Id:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// frmBrowseDS
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(384, 326);
			this.Controls.Add(this.grpSources);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnSel);
			this.Controls.Add(this.grpIdentity);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MinimizeBox = false;
			this.Name = "frmBrowseDS";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Browse/Select Data Source";
			this.Load += new System.EventHandler(this.frmBrowseDS_Load);
			this.grpSources.ResumeLayout(false);
			this.grpIdentity.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		/// <summary>
		/// Selects the source whose entry is chosen in the combo box; combo items and m_Sources
		/// share the same order.
		/// </summary>
		private void btnSel_Click(object sender, System.EventArgs e)
		{
			try
			{
				// The ref argument is the array element itself, so anything the helper writes back
				// lands in m_Sources.
				m_helper.SelectSourceByID(ref m_Sources[cmbSources.SelectedIndex]);
				this.Close();
			}
			catch(Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		private void frmBrowseDS_Load(object sender, System.EventArgs e)
		{
			try
			{
				// Giving the button a DialogResult makes a click close the modal dialog without a
				// click handler.
				btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;

				int srcNum;
				m_helper.GetNumberOfSources(out srcNum);
				// With no sources the dialog closes before the combo is filled, so no index into
				// m_Sources is ever used.
				if(srcNum == 0)
				{
					Common.InfoBox(this, "There is no data source to select.");
					this.Close();
					return;
				}

				m_helper.GetSoucresInfo(srcNum, out m_Sources);
				foreach(Twain_Def.TW_IDENTITY_4 identity in m_Sources)
				{
					cmbSources.Items.Add(CharsToString(identity.ProductName));
				}

				// Setting index 0 raises SelectedIndexChanged, which fills the identity boxes for
				// the first source.
				cmbSources.SelectedIndex = 0;
			}
			catch(Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		//
		// Helper functions
		//
		// The name fields are fixed arrays holding a zero-terminated string.
		private static string CharsToString(char[] chars)
		{
			if (chars == null)
				return "";
			string s = new string(chars);
			// For example, {'A','B','\0','x'} gives "AB". An array without a terminator is
			// returned whole.
			int end = s.IndexOf('\0');
			return end < 0 ? s : s.Substring(0, end);
		}

		// Show the identity of one source
		private void ShowData(int index)
		{
			Twain_Def.TW_IDENTITY_4 identity = m_Sources[index];
			txtId.Text = identity.Id.ToString();
			txtManufacturer.Text = CharsToString(identity.Manufacturer);
			txtProductFamily.Text = CharsToString(identity.ProductFamily);
			txtProductName.Text = CharsToString(identity.ProductName);
			// This is shown as "major.minor info", e.g. 1, 2 and "beta" give "1.2 beta".
			txtVersion.Text = identity.Version.MajorNum.ToString() + "." + identity.Version.MinorNum.ToString()
				+ " " + CharsToString(identity.Version.Info);
			txtProtocol.Text = identity.ProtocolMajor.ToString() + "." + identity.ProtocolMinor.ToString();
			// The groups are shown as a hex bitmask, e.g. 3 gives "0x3".
			txtGroups.Text = "0x" + identity.SupportedGroups.ToString("X");
		}

		private void cmbSources_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			ShowData(cmbSources.SelectedIndex);
		}
	}
}
