using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace ScanerDemo
{
	/// <summary>
	/// Shows how far a WIA transfer has got. WiaScaner shows it, feeds it percents and hides it
	/// at the end.
	/// </summary>
	public class frmProgress : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label lblProgress;
		private System.Windows.Forms.ProgressBar prgScan;

		private System.ComponentModel.Container components = null;

		public frmProgress()
		{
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
			this.lblProgress = new System.Windows.Forms.Label();
			this.prgScan = new System.Windows.Forms.ProgressBar();
			this.SuspendLayout();
			// 
			// lblProgress
			// 
			this.lblProgress.Location = new System.Drawing.Point(8, 8);
			this.lblProgress.Name = "lblProgress";
			this.lblProgress.Size = new System.Drawing.Size(272, 16);
			this.lblProgress.TabIndex = 0;
			this.lblProgress.Text = "Scanning: 0 %";
			// 
			// prgScan
			// 
			this.prgScan.Location = new System.Drawing.Point(8, 32);
			this.prgScan.Name = "prgScan";
			this.prgScan.Size = new System.Drawing.Size(272, 20);
			this.prgScan.TabIndex = 1;
			// 
			// frmProgress
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(288, 62);
			this.Controls.Add(this.prgScan);
			this.Controls.Add(this.lblProgress);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmProgress";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Transfer";
			this.ResumeLayout(false);

		}

		/// <summary>
		/// percent runs from 0 to 100. The transfer holds the thread, so the form is repainted
		/// here.
		/// </summary>
		public void SetVal(float percent)
		{
			prgScan.Value = (int)percent;
			lblProgress.Text = "Scanning: " + ((int)percent).ToString() + " %";
			this.Update();
		}
	}
}
