/*
 * Lets the user pick a scanning device from a list and view its details in a dialog. The form
 * keeps the helper passed to its constructor. On load it asks the helper for the device count and
 * the device records, keeps those records in m_pInfo and lists each one's description in the combo
 * box. Changing the selection refreshes the read-only detail boxes from the matching record.
 * Select passes the chosen record's DeviceID back to the helper.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace ScanerDemo
{
	public class frmWiaSelDev : System.Windows.Forms.Form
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
		private System.Windows.Forms.GroupBox grpDevId;
		private System.Windows.Forms.ComboBox cmbDevID;
		private System.Windows.Forms.GroupBox grpDevInfo;
		private System.Windows.Forms.TextBox txtWiaVer;
		private System.Windows.Forms.TextBox txtDriverVer;
		private System.Windows.Forms.TextBox txtDevID;
		private System.Windows.Forms.TextBox txtDevName;
		private System.Windows.Forms.TextBox txtDevType;
		private System.Windows.Forms.TextBox txtDevDesc;
		private System.Windows.Forms.TextBox txtVendorDesc;

		private System.ComponentModel.Container components = null;

		private WiaHelper m_helper;
		/// <summary>
		/// Filled on load in the same order as the combo items, so a combo index is also an index
		/// into this array; stays null if loading fails first.
		/// </summary>
		Wia_Def.WIA_Device_Information[] m_pInfo;

		public frmWiaSelDev(WiaHelper theHelper)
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
			this.grpDevId = new System.Windows.Forms.GroupBox();
			this.cmbDevID = new System.Windows.Forms.ComboBox();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnSel = new System.Windows.Forms.Button();
			this.grpDevInfo = new System.Windows.Forms.GroupBox();
			this.txtWiaVer = new System.Windows.Forms.TextBox();
			this.txtDriverVer = new System.Windows.Forms.TextBox();
			this.txtDevID = new System.Windows.Forms.TextBox();
			this.txtDevName = new System.Windows.Forms.TextBox();
			this.txtDevType = new System.Windows.Forms.TextBox();
			this.txtDevDesc = new System.Windows.Forms.TextBox();
			this.txtVendorDesc = new System.Windows.Forms.TextBox();
			this.label7 = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.grpDevId.SuspendLayout();
			this.grpDevInfo.SuspendLayout();
			this.SuspendLayout();
			// 
			// grpDevId
			// 
			this.grpDevId.Controls.Add(this.cmbDevID);
			this.grpDevId.Location = new System.Drawing.Point(8, 8);
			this.grpDevId.Name = "grpDevId";
			this.grpDevId.Size = new System.Drawing.Size(368, 56);
			this.grpDevId.TabIndex = 8;
			this.grpDevId.TabStop = false;
			this.grpDevId.Text = "Available Data Sources";
			// 
			// cmbDevID
			// 
			this.cmbDevID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbDevID.Location = new System.Drawing.Point(8, 24);
			this.cmbDevID.Name = "cmbDevID";
			this.cmbDevID.Size = new System.Drawing.Size(352, 21);
			this.cmbDevID.TabIndex = 0;
			this.cmbDevID.SelectedIndexChanged += new System.EventHandler(this.cmbDevID_SelectedIndexChanged);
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
			// grpDevInfo
			// 
			this.grpDevInfo.Controls.Add(this.txtWiaVer);
			this.grpDevInfo.Controls.Add(this.txtDriverVer);
			this.grpDevInfo.Controls.Add(this.txtDevID);
			this.grpDevInfo.Controls.Add(this.txtDevName);
			this.grpDevInfo.Controls.Add(this.txtDevType);
			this.grpDevInfo.Controls.Add(this.txtDevDesc);
			this.grpDevInfo.Controls.Add(this.txtVendorDesc);
			this.grpDevInfo.Controls.Add(this.label7);
			this.grpDevInfo.Controls.Add(this.label6);
			this.grpDevInfo.Controls.Add(this.label5);
			this.grpDevInfo.Controls.Add(this.label4);
			this.grpDevInfo.Controls.Add(this.label3);
			this.grpDevInfo.Controls.Add(this.label2);
			this.grpDevInfo.Controls.Add(this.label1);
			this.grpDevInfo.Location = new System.Drawing.Point(8, 72);
			this.grpDevInfo.Name = "grpDevInfo";
			this.grpDevInfo.Size = new System.Drawing.Size(368, 200);
			this.grpDevInfo.TabIndex = 5;
			this.grpDevInfo.TabStop = false;
			this.grpDevInfo.Text = "Device information";
			// 
			// txtWiaVer
			// 
			this.txtWiaVer.Location = new System.Drawing.Point(128, 168);
			this.txtWiaVer.Name = "txtWiaVer";
			this.txtWiaVer.Size = new System.Drawing.Size(224, 20);
			this.txtWiaVer.TabIndex = 13;
			this.txtWiaVer.Text = "";
			// 
			// txtDriverVer
			// 
			this.txtDriverVer.Location = new System.Drawing.Point(128, 144);
			this.txtDriverVer.Name = "txtDriverVer";
			this.txtDriverVer.Size = new System.Drawing.Size(224, 20);
			this.txtDriverVer.TabIndex = 12;
			this.txtDriverVer.Text = "";
			// 
			// txtDevID
			// 
			this.txtDevID.Location = new System.Drawing.Point(128, 120);
			this.txtDevID.Name = "txtDevID";
			this.txtDevID.Size = new System.Drawing.Size(224, 20);
			this.txtDevID.TabIndex = 11;
			this.txtDevID.Text = "";
			// 
			// txtDevName
			// 
			this.txtDevName.Location = new System.Drawing.Point(128, 96);
			this.txtDevName.Name = "txtDevName";
			this.txtDevName.Size = new System.Drawing.Size(224, 20);
			this.txtDevName.TabIndex = 10;
			this.txtDevName.Text = "";
			// 
			// txtDevType
			// 
			this.txtDevType.Location = new System.Drawing.Point(128, 72);
			this.txtDevType.Name = "txtDevType";
			this.txtDevType.Size = new System.Drawing.Size(224, 20);
			this.txtDevType.TabIndex = 9;
			this.txtDevType.Text = "";
			// 
			// txtDevDesc
			// 
			this.txtDevDesc.Location = new System.Drawing.Point(128, 48);
			this.txtDevDesc.Name = "txtDevDesc";
			this.txtDevDesc.Size = new System.Drawing.Size(224, 20);
			this.txtDevDesc.TabIndex = 8;
			this.txtDevDesc.Text = "";
			// 
			// txtVendorDesc
			// 
			this.txtVendorDesc.Location = new System.Drawing.Point(128, 24);
			this.txtVendorDesc.Name = "txtVendorDesc";
			this.txtVendorDesc.Size = new System.Drawing.Size(224, 20);
			this.txtVendorDesc.TabIndex = 7;
			this.txtVendorDesc.Text = "";
			// 
			// label7
			// 
			this.label7.Location = new System.Drawing.Point(8, 168);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(112, 16);
			this.label7.TabIndex = 6;
			this.label7.Text = "WIA version:";
			this.label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(8, 144);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(112, 16);
			this.label6.TabIndex = 5;
			this.label6.Text = "Driver version:";
			this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(8, 120);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(112, 16);
			this.label5.TabIndex = 4;
			this.label5.Text = "Device ID:";
			this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(8, 96);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(112, 16);
			this.label4.TabIndex = 3;
			this.label4.Text = "Device name:";
			this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(8, 72);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(112, 16);
			this.label3.TabIndex = 2;
			this.label3.Text = "Device type:";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 48);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(112, 16);
			this.label2.TabIndex = 1;
			this.label2.Text = "Device description:";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 24);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(112, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "Vendor description:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// frmWiaSelDev
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(384, 326);
			this.Controls.Add(this.grpDevId);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnSel);
			this.Controls.Add(this.grpDevInfo);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MinimizeBox = false;
			this.Name = "frmWiaSelDev";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Selecting Device by ID";
			this.Load += new System.EventHandler(this.frmWiaSelDev_Load);
			this.grpDevId.ResumeLayout(false);
			this.grpDevInfo.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		/// <summary>
		/// Passes the ID of the entry chosen in the combo box; this relies on combo items and
		/// m_pInfo sharing the same order. When the listing failed nothing is chosen, and the
		/// dialog only closes.
		/// </summary>
		private void btnSel_Click(object sender, System.EventArgs e)
		{
			// Select device by ID
			if (m_pInfo != null && cmbDevID.SelectedIndex >= 0)
				m_helper.SelectDeviceByID(m_pInfo[cmbDevID.SelectedIndex].DeviceID);
			
			// Close dialog
			this.Close();		
		}

		private void frmWiaSelDev_Load(object sender, System.EventArgs e)
		{
			try
			{
				// Cancel has no Click handler; this DialogResult is what closes the dialog.
				btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;

				// Get devices count
				int lCount;
				m_helper.GetDevicesNumber(out lCount);
				// With no devices, m_pInfo is never filled and the form closes at once.
				if(lCount == 0)
				{
					Common.InfoBox(this, "There is no device to select.");
					this.Close();
					return;
				}

				// Get all devices
				m_helper.GetAllDevices(lCount, out m_pInfo);
				foreach(Wia_Def.WIA_Device_Information wdi in m_pInfo)
				{
					cmbDevID.Items.Add(wdi.DeviceDecsription);
				}

                // Setting Text on a DropDownList selects the first item with that description.
                // That raises SelectedIndexChanged, which already shows record 0.
                cmbDevID.Text = cmbDevID.Items[0].ToString();
                ShowData(0);
			}
			catch(Exception ex)
			{
				// On any error the form stays open, possibly with an empty list.
				Common.ErrorBox(this, ex.Message);
			}
		
		}


		//
		// Helper functions
		//
		// Show data to user
		private void ShowData(int index)
		{
			// An index of -1 or a null m_pInfo throws here and is reported in an error box.
			try
			{
				txtVendorDesc.Text = m_pInfo[index].VendorDecsription;
				txtDevDesc.Text = m_pInfo[index].DeviceDecsription;
				txtDevType.Text = m_pInfo[index].DeviceType.ToString();
				txtDevName.Text = m_pInfo[index].DeviceName;
				txtDevID.Text = m_pInfo[index].DeviceID;
				txtDriverVer.Text = m_pInfo[index].DriverVersion;
				txtWiaVer.Text = m_pInfo[index].WIAVersion;
			}
			catch(Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}

		}

		private void cmbDevID_SelectedIndexChanged(object sender, System.EventArgs e)
		{
            ShowData(cmbDevID.SelectedIndex);
        }

	}
}
