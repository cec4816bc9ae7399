/*
 * Shows a scanner's current settings and capabilities, read through a TwainHelper, and lets the
 * user send single settings back to it. After construction, Initialize must be called: it sets the
 * OK button's result and runs LoadAllInformation, which fills each group box through a chain of
 * loaders that share one ExCatcher. Each "Set this" or "Apply all" button reads one text box or
 * combo, converts it, calls one setter on the helper and shows any exception in an error box.
 * Boxes are not refreshed after a set until "Reload all" reads everything again. Three UnitsInfo
 * tables both filter combo entries against a supported-flags mask and map a chosen name back to
 * its value.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace ScanerDemo
{
	/// <summary>
	/// Summary description for frmScanOpt.
	/// </summary>
	public class frmScanOpt : System.Windows.Forms.Form
	{
		/// <summary>
		/// Text put in an optical resolution box when reading that value from the helper throws.
		/// </summary>
		private const string NotDefined = "N/D";

        /// <summary>
        /// Pairs a value with its display name; bits serves both as the mask tested against the
        /// helper's supported flags and as the value passed back to the helper's setters.
        /// </summary>
        private struct UnitsInfo
        {
            public int bits;
            public string name;

            public UnitsInfo(int b, string n)
            {
                bits = b;
                name = n;
            }
        }
        private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.ComboBox cmbUnits;
		private System.Windows.Forms.GroupBox grpReadonly;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.TextBox txtMaxWidth;
		private System.Windows.Forms.TextBox txtMaxHeight;
		private System.Windows.Forms.TextBox txtXOpticalRes;
		private System.Windows.Forms.TextBox txtYOpticalRes;
		private System.Windows.Forms.GroupBox grpXYRes;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.TextBox txtXRes;
		private System.Windows.Forms.TextBox txtYRes;
		private System.Windows.Forms.Button btnSetXRes;
		private System.Windows.Forms.Button btnSetYRes;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.ComboBox cmbPixType;
		private System.Windows.Forms.Button btnSetPixType;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.ComboBox cmbBitDepth;
		private System.Windows.Forms.Button btnSetBitDepth;
		private System.Windows.Forms.GroupBox grpPixType;
		private System.Windows.Forms.GroupBox grpImgLayout;
		private System.Windows.Forms.Label label11;
		private System.Windows.Forms.Label label12;
		private System.Windows.Forms.Label label13;
		private System.Windows.Forms.Label label14;
		private System.Windows.Forms.TextBox txtLeft;
		private System.Windows.Forms.TextBox txtTop;
		private System.Windows.Forms.TextBox txtRight;
		private System.Windows.Forms.TextBox txtBottom;
		private System.Windows.Forms.Button btnSetImgLayout;
		private System.Windows.Forms.GroupBox grpMultyScan;
		private System.Windows.Forms.Label label15;
		private System.Windows.Forms.Label label17;
		private System.Windows.Forms.CheckBox chkFeeder;
		private System.Windows.Forms.TextBox txtHasFeeder;
		private System.Windows.Forms.TextBox txtImgCount;
		private System.Windows.Forms.Button btnSetMulty;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Button btnCancel;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Table order sets combo order; the loaders match table entries to combo text by name, so
		/// each name must be unique within its table.
		/// </summary>
		UnitsInfo[] m_UnitsData = new UnitsInfo[] 
		{
			new UnitsInfo(Twain_Def.UNITS_INCHES,"Inches"),
			new UnitsInfo(Twain_Def.UNITS_CENTIMETERS,"Centimeters"),
			new UnitsInfo(Twain_Def.UNITS_PICAS,"Picas"),
			new UnitsInfo(Twain_Def.UNITS_POINTS,"Points"),
			new UnitsInfo(Twain_Def.UNITS_TWIPS,"Twips"),
			new UnitsInfo(Twain_Def.UNITS_PIXELS,"Pixels")
		};
		UnitsInfo[] m_PixelTypeData = new UnitsInfo[] 
		{
			new UnitsInfo(Twain_Def.PT_BW,"Black & White"),
			new UnitsInfo(Twain_Def.PT_GRAY,"Gray"),
			new UnitsInfo(Twain_Def.PT_RGB,"RGB"),
			new UnitsInfo(Twain_Def.PT_PALETTE,"Palette")
		};
		UnitsInfo[] m_BppData = new UnitsInfo[] 
		{
			new UnitsInfo(Twain_Def.BITS_1,"1 bpp"),
			new UnitsInfo(Twain_Def.BITS_2,"2 bpp"),
			new UnitsInfo(Twain_Def.BITS_4,"4 bpp"),
			new UnitsInfo(Twain_Def.BITS_8,"8 bpp"),
			new UnitsInfo(Twain_Def.BITS_16,"16 bpp"),
			new UnitsInfo(Twain_Def.BITS_24,"24 bpp"),
			new UnitsInfo(Twain_Def.BITS_32,"32 bpp")
		};
		/// <summary>
		/// Assigned only in the constructor and used unchecked by every loader and setter.
		/// </summary>
		TwainHelper m_helper = null;		
		
		/// <summary>
		/// Only builds the controls; nothing is read from the scanner until Initialize runs.
		/// </summary>
		public frmScanOpt(TwainHelper theHelper)
		{
			m_helper = theHelper;
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.cmbUnits = new System.Windows.Forms.ComboBox();
			this.grpReadonly = new System.Windows.Forms.GroupBox();
			this.txtYOpticalRes = new System.Windows.Forms.TextBox();
			this.txtXOpticalRes = new System.Windows.Forms.TextBox();
			this.txtMaxHeight = new System.Windows.Forms.TextBox();
			this.txtMaxWidth = new System.Windows.Forms.TextBox();
			this.label6 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.grpXYRes = new System.Windows.Forms.GroupBox();
			this.btnSetYRes = new System.Windows.Forms.Button();
			this.btnSetXRes = new System.Windows.Forms.Button();
			this.txtYRes = new System.Windows.Forms.TextBox();
			this.txtXRes = new System.Windows.Forms.TextBox();
			this.label8 = new System.Windows.Forms.Label();
			this.label7 = new System.Windows.Forms.Label();
			this.grpPixType = new System.Windows.Forms.GroupBox();
			this.btnSetBitDepth = new System.Windows.Forms.Button();
			this.cmbBitDepth = new System.Windows.Forms.ComboBox();
			this.label10 = new System.Windows.Forms.Label();
			this.btnSetPixType = new System.Windows.Forms.Button();
			this.cmbPixType = new System.Windows.Forms.ComboBox();
			this.label9 = new System.Windows.Forms.Label();
			this.grpImgLayout = new System.Windows.Forms.GroupBox();
			this.btnSetImgLayout = new System.Windows.Forms.Button();
			this.txtBottom = new System.Windows.Forms.TextBox();
			this.txtRight = new System.Windows.Forms.TextBox();
			this.txtTop = new System.Windows.Forms.TextBox();
			this.txtLeft = new System.Windows.Forms.TextBox();
			this.label14 = new System.Windows.Forms.Label();
			this.label13 = new System.Windows.Forms.Label();
			this.label12 = new System.Windows.Forms.Label();
			this.label11 = new System.Windows.Forms.Label();
			this.grpMultyScan = new System.Windows.Forms.GroupBox();
			this.btnSetMulty = new System.Windows.Forms.Button();
			this.txtImgCount = new System.Windows.Forms.TextBox();
			this.chkFeeder = new System.Windows.Forms.CheckBox();
			this.txtHasFeeder = new System.Windows.Forms.TextBox();
			this.label17 = new System.Windows.Forms.Label();
			this.label15 = new System.Windows.Forms.Label();
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.grpReadonly.SuspendLayout();
			this.grpXYRes.SuspendLayout();
			this.grpPixType.SuspendLayout();
			this.grpImgLayout.SuspendLayout();
			this.grpMultyScan.SuspendLayout();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 8);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(304, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "Obtaine information about scaner settings, and (or) set new settings";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 32);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(104, 16);
			this.label2.TabIndex = 1;
			this.label2.Text = "Measurement units:";
			// 
			// cmbUnits
			// 
			this.cmbUnits.Location = new System.Drawing.Point(8, 56);
			this.cmbUnits.Name = "cmbUnits";
			this.cmbUnits.Size = new System.Drawing.Size(121, 21);
			this.cmbUnits.TabIndex = 2;
			// 
			// grpReadonly
			// 
			this.grpReadonly.Controls.Add(this.txtYOpticalRes);
			this.grpReadonly.Controls.Add(this.txtXOpticalRes);
			this.grpReadonly.Controls.Add(this.txtMaxHeight);
			this.grpReadonly.Controls.Add(this.txtMaxWidth);
			this.grpReadonly.Controls.Add(this.label6);
			this.grpReadonly.Controls.Add(this.label5);
			this.grpReadonly.Controls.Add(this.label4);
			this.grpReadonly.Controls.Add(this.label3);
			this.grpReadonly.Location = new System.Drawing.Point(8, 136);
			this.grpReadonly.Name = "grpReadonly";
			this.grpReadonly.Size = new System.Drawing.Size(184, 128);
			this.grpReadonly.TabIndex = 3;
			this.grpReadonly.TabStop = false;
			this.grpReadonly.Text = "Read only properties";
			// 
			// txtYOpticalRes
			// 
			this.txtYOpticalRes.Location = new System.Drawing.Point(120, 96);
			this.txtYOpticalRes.Name = "txtYOpticalRes";
			this.txtYOpticalRes.Size = new System.Drawing.Size(48, 20);
			this.txtYOpticalRes.TabIndex = 7;
			this.txtYOpticalRes.Text = "";
			// 
			// txtXOpticalRes
			// 
			this.txtXOpticalRes.Location = new System.Drawing.Point(120, 72);
			this.txtXOpticalRes.Name = "txtXOpticalRes";
			this.txtXOpticalRes.Size = new System.Drawing.Size(48, 20);
			this.txtXOpticalRes.TabIndex = 6;
			this.txtXOpticalRes.Text = "";
			// 
			// txtMaxHeight
			// 
			this.txtMaxHeight.Location = new System.Drawing.Point(120, 48);
			this.txtMaxHeight.Name = "txtMaxHeight";
			this.txtMaxHeight.Size = new System.Drawing.Size(48, 20);
			this.txtMaxHeight.TabIndex = 5;
			this.txtMaxHeight.Text = "";
			// 
			// txtMaxWidth
			// 
			this.txtMaxWidth.Location = new System.Drawing.Point(120, 24);
			this.txtMaxWidth.Name = "txtMaxWidth";
			this.txtMaxWidth.Size = new System.Drawing.Size(48, 20);
			this.txtMaxWidth.TabIndex = 4;
			this.txtMaxWidth.Text = "";
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(8, 96);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(112, 16);
			this.label6.TabIndex = 3;
			this.label6.Text = "Y Optical Resolution:";
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(8, 72);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(112, 16);
			this.label5.TabIndex = 2;
			this.label5.Text = "X Optical Resolution:";
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(8, 48);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(96, 16);
			this.label4.TabIndex = 1;
			this.label4.Text = "Maximum height:";
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(8, 24);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(88, 16);
			this.label3.TabIndex = 0;
			this.label3.Text = "Maximum width:";
			// 
			// grpXYRes
			// 
			this.grpXYRes.Controls.Add(this.btnSetYRes);
			this.grpXYRes.Controls.Add(this.btnSetXRes);
			this.grpXYRes.Controls.Add(this.txtYRes);
			this.grpXYRes.Controls.Add(this.txtXRes);
			this.grpXYRes.Controls.Add(this.label8);
			this.grpXYRes.Controls.Add(this.label7);
			this.grpXYRes.Location = new System.Drawing.Point(136, 32);
			this.grpXYRes.Name = "grpXYRes";
			this.grpXYRes.Size = new System.Drawing.Size(216, 88);
			this.grpXYRes.TabIndex = 4;
			this.grpXYRes.TabStop = false;
			this.grpXYRes.Text = "X and Y resolution";
			// 
			// btnSetYRes
			// 
			this.btnSetYRes.Location = new System.Drawing.Point(136, 48);
			this.btnSetYRes.Name = "btnSetYRes";
			this.btnSetYRes.Size = new System.Drawing.Size(64, 22);
			this.btnSetYRes.TabIndex = 5;
			this.btnSetYRes.Text = "Set this";
			this.btnSetYRes.Click += new System.EventHandler(this.btnSetYRes_Click);
			// 
			// btnSetXRes
			// 
			this.btnSetXRes.Location = new System.Drawing.Point(136, 24);
			this.btnSetXRes.Name = "btnSetXRes";
			this.btnSetXRes.Size = new System.Drawing.Size(64, 22);
			this.btnSetXRes.TabIndex = 4;
			this.btnSetXRes.Text = "Set this";
			this.btnSetXRes.Click += new System.EventHandler(this.btnSetXRes_Click);
			// 
			// txtYRes
			// 
			this.txtYRes.Location = new System.Drawing.Point(88, 48);
			this.txtYRes.Name = "txtYRes";
			this.txtYRes.Size = new System.Drawing.Size(40, 20);
			this.txtYRes.TabIndex = 3;
			this.txtYRes.Text = "";
			// 
			// txtXRes
			// 
			this.txtXRes.Location = new System.Drawing.Point(88, 24);
			this.txtXRes.Name = "txtXRes";
			this.txtXRes.Size = new System.Drawing.Size(40, 20);
			this.txtXRes.TabIndex = 2;
			this.txtXRes.Text = "";
			// 
			// label8
			// 
			this.label8.Location = new System.Drawing.Point(8, 48);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(80, 16);
			this.label8.TabIndex = 1;
			this.label8.Text = "Y Resolution:";
			// 
			// label7
			// 
			this.label7.Location = new System.Drawing.Point(8, 24);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(72, 16);
			this.label7.TabIndex = 0;
			this.label7.Text = "X Resolution:";
			// 
			// grpPixType
			// 
			this.grpPixType.Controls.Add(this.btnSetBitDepth);
			this.grpPixType.Controls.Add(this.cmbBitDepth);
			this.grpPixType.Controls.Add(this.label10);
			this.grpPixType.Controls.Add(this.btnSetPixType);
			this.grpPixType.Controls.Add(this.cmbPixType);
			this.grpPixType.Controls.Add(this.label9);
			this.grpPixType.Location = new System.Drawing.Point(360, 32);
			this.grpPixType.Name = "grpPixType";
			this.grpPixType.Size = new System.Drawing.Size(232, 88);
			this.grpPixType.TabIndex = 5;
			this.grpPixType.TabStop = false;
			this.grpPixType.Text = "Pixels type";
			// 
			// btnSetBitDepth
			// 
			this.btnSetBitDepth.Location = new System.Drawing.Point(160, 48);
			this.btnSetBitDepth.Name = "btnSetBitDepth";
			this.btnSetBitDepth.Size = new System.Drawing.Size(64, 22);
			this.btnSetBitDepth.TabIndex = 8;
			this.btnSetBitDepth.Text = "Set this";
			this.btnSetBitDepth.Click += new System.EventHandler(this.btnSetBitDepth_Click);
			// 
			// cmbBitDepth
			// 
			this.cmbBitDepth.Location = new System.Drawing.Point(72, 48);
			this.cmbBitDepth.Name = "cmbBitDepth";
			this.cmbBitDepth.Size = new System.Drawing.Size(88, 21);
			this.cmbBitDepth.TabIndex = 7;
			// 
			// label10
			// 
			this.label10.Location = new System.Drawing.Point(8, 48);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(64, 16);
			this.label10.TabIndex = 6;
			this.label10.Text = "Bits depth:";
			// 
			// btnSetPixType
			// 
			this.btnSetPixType.Location = new System.Drawing.Point(160, 24);
			this.btnSetPixType.Name = "btnSetPixType";
			this.btnSetPixType.Size = new System.Drawing.Size(64, 22);
			this.btnSetPixType.TabIndex = 5;
			this.btnSetPixType.Text = "Set this";
			this.btnSetPixType.Click += new System.EventHandler(this.btnSetPixType_Click);
			// 
			// cmbPixType
			// 
			this.cmbPixType.Location = new System.Drawing.Point(72, 24);
			this.cmbPixType.Name = "cmbPixType";
			this.cmbPixType.Size = new System.Drawing.Size(88, 21);
			this.cmbPixType.TabIndex = 1;
			// 
			// label9
			// 
			this.label9.Location = new System.Drawing.Point(8, 24);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(64, 16);
			this.label9.TabIndex = 0;
			this.label9.Text = "Pixel type:";
			// 
			// grpImgLayout
			// 
			this.grpImgLayout.Controls.Add(this.btnSetImgLayout);
			this.grpImgLayout.Controls.Add(this.txtBottom);
			this.grpImgLayout.Controls.Add(this.txtRight);
			this.grpImgLayout.Controls.Add(this.txtTop);
			this.grpImgLayout.Controls.Add(this.txtLeft);
			this.grpImgLayout.Controls.Add(this.label14);
			this.grpImgLayout.Controls.Add(this.label13);
			this.grpImgLayout.Controls.Add(this.label12);
			this.grpImgLayout.Controls.Add(this.label11);
			this.grpImgLayout.Location = new System.Drawing.Point(200, 136);
			this.grpImgLayout.Name = "grpImgLayout";
			this.grpImgLayout.Size = new System.Drawing.Size(224, 128);
			this.grpImgLayout.TabIndex = 6;
			this.grpImgLayout.TabStop = false;
			this.grpImgLayout.Text = "Image layout";
			// 
			// btnSetImgLayout
			// 
			this.btnSetImgLayout.Location = new System.Drawing.Point(144, 88);
			this.btnSetImgLayout.Name = "btnSetImgLayout";
			this.btnSetImgLayout.Size = new System.Drawing.Size(64, 24);
			this.btnSetImgLayout.TabIndex = 9;
			this.btnSetImgLayout.Text = "Apply all";
			this.btnSetImgLayout.Click += new System.EventHandler(this.btnSetImgLayout_Click);
			// 
			// txtBottom
			// 
			this.txtBottom.Location = new System.Drawing.Point(160, 56);
			this.txtBottom.Name = "txtBottom";
			this.txtBottom.Size = new System.Drawing.Size(48, 20);
			this.txtBottom.TabIndex = 7;
			this.txtBottom.Text = "";
			// 
			// txtRight
			// 
			this.txtRight.Location = new System.Drawing.Point(48, 56);
			this.txtRight.Name = "txtRight";
			this.txtRight.Size = new System.Drawing.Size(48, 20);
			this.txtRight.TabIndex = 6;
			this.txtRight.Text = "";
			// 
			// txtTop
			// 
			this.txtTop.Location = new System.Drawing.Point(160, 24);
			this.txtTop.Name = "txtTop";
			this.txtTop.Size = new System.Drawing.Size(48, 20);
			this.txtTop.TabIndex = 5;
			this.txtTop.Text = "";
			// 
			// txtLeft
			// 
			this.txtLeft.Location = new System.Drawing.Point(48, 24);
			this.txtLeft.Name = "txtLeft";
			this.txtLeft.Size = new System.Drawing.Size(48, 20);
			this.txtLeft.TabIndex = 4;
			this.txtLeft.Text = "";
			// 
			// label14
			// 
			this.label14.Location = new System.Drawing.Point(104, 56);
			this.label14.Name = "label14";
			this.label14.Size = new System.Drawing.Size(48, 16);
			this.label14.TabIndex = 3;
			this.label14.Text = "Bottom:";
			// 
			// label13
			// 
			this.label13.Location = new System.Drawing.Point(8, 56);
			this.label13.Name = "label13";
			this.label13.Size = new System.Drawing.Size(48, 16);
			this.label13.TabIndex = 2;
			this.label13.Text = "Right:";
			// 
			// label12
			// 
			this.label12.Location = new System.Drawing.Point(112, 24);
			this.label12.Name = "label12";
			this.label12.Size = new System.Drawing.Size(48, 16);
			this.label12.TabIndex = 1;
			this.label12.Text = "Top:";
			// 
			// label11
			// 
			this.label11.Location = new System.Drawing.Point(8, 24);
			this.label11.Name = "label11";
			this.label11.Size = new System.Drawing.Size(48, 16);
			this.label11.TabIndex = 0;
			this.label11.Text = "Left:";
			// 
			// grpMultyScan
			// 
			this.grpMultyScan.Controls.Add(this.btnSetMulty);
			this.grpMultyScan.Controls.Add(this.txtImgCount);
			this.grpMultyScan.Controls.Add(this.chkFeeder);
			this.grpMultyScan.Controls.Add(this.txtHasFeeder);
			this.grpMultyScan.Controls.Add(this.label17);
			this.grpMultyScan.Controls.Add(this.label15);
			this.grpMultyScan.Location = new System.Drawing.Point(432, 136);
			this.grpMultyScan.Name = "grpMultyScan";
			this.grpMultyScan.Size = new System.Drawing.Size(160, 128);
			this.grpMultyScan.TabIndex = 7;
			this.grpMultyScan.TabStop = false;
			this.grpMultyScan.Text = "Multy page scan";
			// 
			// btnSetMulty
			// 
			this.btnSetMulty.Location = new System.Drawing.Point(72, 100);
			this.btnSetMulty.Name = "btnSetMulty";
			this.btnSetMulty.Size = new System.Drawing.Size(64, 22);
			this.btnSetMulty.TabIndex = 10;
			this.btnSetMulty.Text = "Apply all";
			this.btnSetMulty.Click += new System.EventHandler(this.btnSetMulty_Click);
			// 
			// txtImgCount
			// 
			this.txtImgCount.Location = new System.Drawing.Point(88, 72);
			this.txtImgCount.Name = "txtImgCount";
			this.txtImgCount.Size = new System.Drawing.Size(48, 20);
			this.txtImgCount.TabIndex = 5;
			this.txtImgCount.Text = "";
			// 
			// chkFeeder
			// 
			this.chkFeeder.CheckAlign = System.Drawing.ContentAlignment.TopRight;
			this.chkFeeder.Location = new System.Drawing.Point(8, 48);
			this.chkFeeder.Name = "chkFeeder";
			this.chkFeeder.Size = new System.Drawing.Size(96, 16);
			this.chkFeeder.TabIndex = 4;
			this.chkFeeder.Text = "Select feeder?";
			this.chkFeeder.TextAlign = System.Drawing.ContentAlignment.TopLeft;
			// 
			// txtHasFeeder
			// 
			this.txtHasFeeder.Location = new System.Drawing.Point(88, 24);
			this.txtHasFeeder.Name = "txtHasFeeder";
			this.txtHasFeeder.Size = new System.Drawing.Size(48, 20);
			this.txtHasFeeder.TabIndex = 3;
			this.txtHasFeeder.Text = "";
			// 
			// label17
			// 
			this.label17.Location = new System.Drawing.Point(8, 72);
			this.label17.Name = "label17";
			this.label17.Size = new System.Drawing.Size(80, 16);
			this.label17.TabIndex = 2;
			this.label17.Text = "Images count:";
			// 
			// label15
			// 
			this.label15.Location = new System.Drawing.Point(8, 24);
			this.label15.Name = "label15";
			this.label15.Size = new System.Drawing.Size(72, 16);
			this.label15.TabIndex = 0;
			this.label15.Text = "Has feeder?";
			// 
			// btnOK
			// 
			this.btnOK.Location = new System.Drawing.Point(432, 280);
			this.btnOK.Name = "btnOK";
			this.btnOK.TabIndex = 8;
			this.btnOK.Text = "Reload all";
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.Location = new System.Drawing.Point(517, 280);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.TabIndex = 9;
			this.btnCancel.Text = "OK";
			// 
			// frmScanOpt
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(600, 326);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.grpMultyScan);
			this.Controls.Add(this.grpImgLayout);
			this.Controls.Add(this.grpPixType);
			this.Controls.Add(this.grpXYRes);
			this.Controls.Add(this.grpReadonly);
			this.Controls.Add(this.cmbUnits);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.Name = "frmScanOpt";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Get/Set options for scanning";
			this.grpReadonly.ResumeLayout(false);
			this.grpXYRes.ResumeLayout(false);
			this.grpPixType.ResumeLayout(false);
			this.grpImgLayout.ResumeLayout(false);
			this.grpMultyScan.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		/// <summary>
		/// Init form before using.
		/// </summary>
		public void Initialize()
		{
			// The button captioned "OK" closes the dialog with a Cancel result; it sends no
			// settings of its own.
			btnCancel.DialogResult = DialogResult.Cancel;
			LoadAllInformation();
		}

		/// <summary>
		/// Load all information.
		/// </summary>
		private void LoadAllInformation()
		{
			// One shared ExCatcher collects the error text from each loader, so a failing loader
			// does not stop the ones after it.
			using(ExCatcher ec = new ExCatcher())
			{
				LoadUnits(ec);
				LoadReadOnly(ec);
				LoadXYResolution(ec);
				LoadImageLayout(ec);
				LoadPixelType(ec);
				LoadBpp(ec);
				LoadMPInfo(ec);
			}
		}

		/// <summary>
		/// Load supported units and set again unit.
		/// </summary>
		/// <param name="ec">ExCatcher with error handlers.</param>
		private void LoadUnits(ExCatcher ec)
		{
			try
			{
				int unitsFlags, currentUnits, optimalUnit;
				m_helper.GetUnits(out unitsFlags,out currentUnits,out optimalUnit);
				cmbUnits.Items.Clear();
				// Stays -1 when the current unit is not among the supported entries, leaving the
				// combo with no selection.
				int index = -1;
				foreach(UnitsInfo ui in m_UnitsData)
				{
					// An entry is kept only if all of its bits are set in the mask, e.g. mask 0101
					// with bits 0100 gives 0100 and is kept, while bits 0010 gives 0000 and is
					// skipped; an entry whose bits are 0 always passes.
					if((unitsFlags&ui.bits) == ui.bits)
					{
						cmbUnits.Items.Add(ui.name);
						// Records the position in the combo, not in m_UnitsData, since skipped
						// entries shift later items up.
						if(currentUnits == ui.bits)
							index = cmbUnits.Items.Count-1;
					}
				}
				if(index >= cmbUnits.Items.Count)
					index = 0;
				if(index > -1)
					cmbUnits.SelectedIndex = index;
			}
			catch(System.Exception exc)
			{
				ec.AddError(exc.Message);
			}
		}
		/// <summary>
		/// Load read-only values.
		/// </summary>
		/// <param name="ec">ExCatcher with error handlers.</param>
		private void LoadReadOnly(ExCatcher ec)
		{
			float value;
			try{
				m_helper.GetMaxWidth(out value);
				txtMaxWidth.Text = value.ToString();
			}
			catch(System.Exception exc)
			{
				ec.AddError(exc.Message);
			}
			// The maximum width and height are read with separate try blocks, so if one fails the
			// other is still shown.
			try{
				m_helper.GetMaxHeight(out value);
				txtMaxHeight.Text = value.ToString();
			}
			catch(System.Exception exc)
			{
				ec.AddError(exc.Message);
			}
			// Optical resolution errors are not reported to the ExCatcher; the box shows N/D and
			// is disabled. A later successful reload only sets the text and leaves the box
			// disabled.
			try{
				m_helper.GetXOpticalRes(out value);
				txtXOpticalRes.Text = value.ToString();
			}
			catch
			{
				txtXOpticalRes.Text = NotDefined;
				txtXOpticalRes.Enabled = false;
			}
			try{
				m_helper.GetYOpticalRes(out value);
				txtYOpticalRes.Text = value.ToString();
			}
			catch
			{
				txtYOpticalRes.Text = NotDefined;
				txtYOpticalRes.Enabled = false;
			}
		}
		/// <summary>
		/// Load X and Y resolution.
		/// </summary>
		/// <param name="ec">ExCatcher with error handlers</param>
		private void LoadXYResolution(ExCatcher ec)
		{
			float minV, maxV, defV, curV;
			try
			{
				// Only the current value is shown. The min, max and default values are read but not
				// used.
				m_helper.GetXResolutionInfo(out minV,out maxV, out curV, out defV);
				txtXRes.Text = curV.ToString();
			}
			catch(System.Exception exc)
			{
				ec.AddError(exc.Message);
			}
			try
			{
				m_helper.GetYResolutionInfo(out minV,out maxV, out curV, out defV);
				txtYRes.Text = curV.ToString();
			}
			catch(System.Exception exc)
			{
				ec.AddError(exc.Message);
			}
		}

		private void LoadImageLayout(ExCatcher ec)
		{
			try
			{
				// Starts from a default frame; GetImLayout fills its four edges through the ref
				// parameter.
				Twain_Def.twFrame fr = new Twain_Def.twFrame();
				m_helper.GetImLayout(ref fr);
				txtLeft.Text = fr.Left.ToString();
				txtTop.Text = fr.Top.ToString();
				txtRight.Text = fr.Right.ToString();
				txtBottom.Text = fr.Bottom.ToString();
			}
			catch(System.Exception exc)
			{
				ec.AddError(exc.Message);
			}
		}

		/// <summary>
		/// Load supported pixel types.
		/// </summary>
		/// <param name="ec">ExCatcher with error handlers.</param>
		private void LoadPixelType(ExCatcher ec)
		{
			try
			{
				int pixTypes, currentType, defType;
				m_helper.GetPixelTypeInfo(out pixTypes, out currentType, out defType);
				// Clearing first keeps repeated reloads from stacking duplicate entries.
				cmbPixType.Items.Clear();
				int index = -1;
				foreach(UnitsInfo ui in m_PixelTypeData)
				{
					if((pixTypes&ui.bits) == ui.bits)
					{
						cmbPixType.Items.Add(ui.name);
						if(currentType == ui.bits)
							index = cmbPixType.Items.Count-1;
					}
				}
				if(index >= cmbPixType.Items.Count)
					index = 0;
				if(index > -1)
					cmbPixType.SelectedIndex = index;
			}
			catch(System.Exception exc)
			{
				ec.AddError(exc.Message);
			}
		}
		/// <summary>
		/// Load supported pixel depth and set current.
		/// </summary>
		/// <param name="ec">ExCatcher with error handlers.</param>
		private void LoadBpp(ExCatcher ec)
		{
			try
			{
				int bitsDepths, currentDepth, defDepth;
				m_helper.GetBitsDepth(out bitsDepths, out currentDepth, out defDepth);
				// Same filter and selection scheme as LoadUnits, applied to the bit depth table.
				cmbBitDepth.Items.Clear();
				int index = -1;
				foreach(UnitsInfo ui in m_BppData)
				{
					if((bitsDepths&ui.bits) == ui.bits) //supported
					{
						cmbBitDepth.Items.Add(ui.name);
						if(currentDepth == ui.bits)
							index = cmbBitDepth.Items.Count-1;
					}
				}
				if(index >= cmbBitDepth.Items.Count)
					index = 0;
				if(index > -1)
					cmbBitDepth.SelectedIndex = index;
			}
			catch(System.Exception exc)
			{
				ec.AddError(exc.Message);
			}
		}

		private void LoadMPInfo(ExCatcher ec)
		{
			try
			{
				// The defaults are set before HasFeeder is called, so they remain even if that
				// call throws.
				chkFeeder.Checked = true;
				txtImgCount.Text = "1";
				bool hasFeeder;
				m_helper.HasFeeder(out hasFeeder);
				txtHasFeeder.Text = hasFeeder.ToString();
				// Disables the whole multi-page group, including its Apply all button; nothing in
				// this form enables it again on a later reload.
				if(!hasFeeder)
					grpMultyScan.Enabled = false;
			}
			catch(System.Exception exc)
			{
				ec.AddError(exc.Message);
			}
		}

		private void btnSetXRes_Click(object sender, System.EventArgs e)
		{
			try
			{
				// Convert.ToSingle parses with the current culture; empty or non-numeric text
				// throws, and that exception goes to the error box.
				m_helper.SetXResolution(System.Convert.ToSingle(txtXRes.Text));
			}
			catch(System.Exception exc)
			{
				Common.ErrorBox(this,exc.Message);
			}
		}

		private void btnSetYRes_Click(object sender, System.EventArgs e)
		{
			try
			{
				m_helper.SetYResolution(System.Convert.ToSingle(txtYRes.Text));
			}
			catch(System.Exception exc)
			{
				Common.ErrorBox(this,exc.Message);
			}		
		}

		private void btnSetPixType_Click(object sender, System.EventArgs e)
		{
			try
			{
				// Uses the combo's Text, not its index; if the text matches no table name, valuePt
				// stays -1 and -1 is still passed to SetPixelType.
				string pixType = cmbPixType.Text;
				int valuePt = -1;
				for (int i=0; i < m_PixelTypeData.Length; i++)
				{
					// The loop does not break, so a duplicate name would resolve to its last
					// match.
					if(pixType == m_PixelTypeData[i].name)
					{
						valuePt = m_PixelTypeData[i].bits;
					}
				}
				m_helper.SetPixelType(valuePt);
			}
			catch(System.Exception exc)
			{
				Common.ErrorBox(this,exc.Message);
			}
		}

		private void btnSetBitDepth_Click(object sender, System.EventArgs e)
		{
			try
			{
				// Same name-to-value lookup as the pixel type button, using the bit depth table.
				string bitDepth = cmbBitDepth.Text;
				int valuePt = -1;
				for (int i=0; i < m_BppData.Length; i++)
				{
					if(bitDepth == m_BppData[i].name)
					{
						valuePt = m_BppData[i].bits;
					}
				}
				m_helper.SetBitsDepth(valuePt);
			}
			catch(System.Exception exc)
			{
				Common.ErrorBox(this,exc.Message);
			}
		}

		private void btnSetImgLayout_Click(object sender, System.EventArgs e)
		{
			try
			{
				// All four edges are parsed before SetImLayout is called, so one bad field stops
				// the whole layout from being sent.
				Twain_Def.twFrame fr = new Twain_Def.twFrame();
				fr.Left = System.Convert.ToSingle(txtLeft.Text);
				fr.Top = System.Convert.ToSingle(txtTop.Text);
				fr.Right = System.Convert.ToSingle(txtRight.Text);
				fr.Bottom = System.Convert.ToSingle(txtBottom.Text);
				m_helper.SetImLayout(ref fr);
			}
			catch(System.Exception exc)
			{
				Common.ErrorBox(this,exc.Message);
			}
		}

		private void btnSetMulty_Click(object sender, System.EventArgs e)
		{
			try
			{
				// Sends only the checkbox state to the helper.
				bool selectFeeder = chkFeeder.Checked;
				m_helper.SelectFeeder(selectFeeder);
			}
			catch(System.Exception exc)
			{
				Common.ErrorBox(this,exc.Message);
			}
		}

		private void btnOK_Click(object sender, System.EventArgs e)
		{
			// Rebuilds every combo and box from the helper without closing the form, showing what
			// the scanner accepted after earlier sets.
			LoadAllInformation();
		}
	}
}
