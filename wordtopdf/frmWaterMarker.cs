/*
 * Gathers options for four optional output features of the converter: a text watermark, a
 * background image, document metadata and a certificate signature, each on its own tab behind a
 * master check box. Load fills the font list, then either restores the controls from the frmMain
 * and PDFSigner statics or, before any successful Ok, shows first-open defaults with every
 * dependent group disabled. Each master box's CheckedChanged handler either enables its group or
 * calls a matching helper that disables it, and several handlers write flags into the statics at
 * once. Ok walks the sections in order, checks required input, copies the values out and closes.
 */
using System;
using System.IO;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Imaging;
using System.Drawing.Text;
using iTextSharpSign;

using itextDll = iTextSharp.text.pdf;
using itextCol = iTextSharp.text;

namespace wordtopdf
{
	/// <summary>
	/// Settings dialog for the converter's watermark, background image, metadata and signature. It
	/// reads and writes shared static state on frmMain and PDFSigner rather than returning values.
	/// Reopening the dialog restores that state in the Load handler.
	/// </summary>
	public class frmWaterMarker : System.Windows.Forms.Form
	{
		#region Initialization
		private System.Windows.Forms.Button btnOk;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.TextBox txtWatermark;
		private System.Windows.Forms.TabPage tpWaterMark;
		private System.Windows.Forms.TabPage tpFontImage;
		private System.Windows.Forms.TabPage tpMetaData;
		private System.Windows.Forms.TabPage tpSignature;		
		private System.Windows.Forms.Button btnSBrowse;
		private System.Windows.Forms.CheckBox chbWmInsert;
		private System.Windows.Forms.Button btnSignBrowse;
		
		private System.Windows.Forms.TextBox txtMTitle;
		private System.Windows.Forms.TextBox txtMAuthor;
		private System.Windows.Forms.TextBox txtMSubject;
		private System.Windows.Forms.TextBox txtMKeywords;
		private System.Windows.Forms.CheckBox chbWmOutline;
		private System.Windows.Forms.CheckBox chbSInsert;
		private System.Windows.Forms.TabControl tcWmarker;
		
		private System.Windows.Forms.GroupBox gbWMark;
		private System.Windows.Forms.GroupBox gbStamp;
		private System.Windows.Forms.GroupBox gbMdata;
		private System.Windows.Forms.GroupBox gbSignature;	
		
		private System.Windows.Forms.CheckBox chbSignInsert;
		private System.Windows.Forms.CheckBox chbMdInsert;
	
		private System.Windows.Forms.TextBox txtSFilePath;
		
		private System.Windows.Forms.TextBox txtSignFilePath;
		/// <summary>
		/// Bitmap from the last image picked with Browse. Only its file path is passed on to
		/// frmMain; the bitmap is held until it is replaced or the form is disposed.
		/// </summary>
		private System.Drawing.Bitmap img = null;
		/// <summary>
		/// Font size parsed in btnOk_Click before it is copied to frmMain.wmFontSize.
		/// </summary>
		int wmFontSize;
		private double signXPos;
		private double signYPos;
		/// <summary>
		/// One instance lives as long as the form, so the colour picker reopens on the colour last
		/// chosen in it.
		/// </summary>
		private System.Windows.Forms.ColorDialog clrDialog = new ColorDialog();
		/// <summary>
		/// Shared by btnSBrowse_Click, which sets its filter again on each use.
		/// </summary>
		private System.Windows.Forms.OpenFileDialog openFile = new OpenFileDialog();

		private System.ComponentModel.Container components = null;
		private System.Windows.Forms.Label lblAddLogo;
		private System.Windows.Forms.Label lblwatermark;
		private System.Windows.Forms.Label lblSAngle;
		
		private System.Windows.Forms.Label lblMdAuthor;
		private System.Windows.Forms.Label lblMdSubject;
		private System.Windows.Forms.Label lblMdKeywords;
		private System.Windows.Forms.Label lblMdTitle;
		private System.Windows.Forms.Label lblSignAddLogo;
		private System.Windows.Forms.Label lbloutlinethick;
		private System.Windows.Forms.TextBox txtoutlinethick;
        private System.Windows.Forms.NumericUpDown angle;
		private System.Windows.Forms.PictureBox pictureBox;
		private System.Windows.Forms.TextBox txtiwidth;
		private System.Windows.Forms.TextBox txtiheight;
		private System.Windows.Forms.TextBox txtiypos;
		private System.Windows.Forms.TextBox txtixpos;
		private System.Windows.Forms.Label lbliwidth;
		private System.Windows.Forms.Label lbliheight;
		private System.Windows.Forms.Label lbliypos;
		private System.Windows.Forms.Label lblixpos;
		private System.Windows.Forms.RadioButton rbicust;
		private System.Windows.Forms.RadioButton rbideft;
		private System.Windows.Forms.TextBox txtidefwidth;
		private System.Windows.Forms.TextBox txtidefheight;
		private System.Windows.Forms.ComboBox cbiypos;
		private System.Windows.Forms.ComboBox cbixpos;
		private System.Windows.Forms.Button btnFontColorChange;
		private System.Windows.Forms.Label lblWmFontColor;
		private System.Windows.Forms.ComboBox cboFontName;
		private System.Windows.Forms.Label lblFontName;
		private System.Windows.Forms.Label lblFontSize;
		private System.Windows.Forms.ComboBox cboFontSize;
		private System.Windows.Forms.Label lblFontColor;
		/// <summary>
		/// Public, so the typed password can be read from outside the form as well as through
		/// frmMain.password.
		/// </summary>
		public System.Windows.Forms.TextBox txtpwd;
		private System.Windows.Forms.Label lblpwd;
		private System.Windows.Forms.CheckBox SigVisible;
		private System.Windows.Forms.Label lbllocation;
		private System.Windows.Forms.TextBox txtlocation;
		private System.Windows.Forms.Label lblreason;
		private System.Windows.Forms.TextBox txtreason;
		private System.Windows.Forms.Label lblsign;
		private System.Windows.Forms.RadioButton rbtnlp;
		private System.Windows.Forms.RadioButton rbtnfp;
		private System.Windows.Forms.ComboBox cbosignposi;
		private System.Windows.Forms.Label lblSignposi;
		#endregion

		#region Constructor     
		
		public frmWaterMarker()
		{	
			InitializeComponent();
		}

		#endregion
		
		#region Dispose Methods
    	/// <summary>
    	/// Disposing the bitmap releases the image file that Image.FromFile keeps open. components
    	/// holds any designer-created components.
    	/// </summary>
    	protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
				if (img != null)
				{
					img.Dispose();
				}
			}
			base.Dispose( disposing );
		}
			#endregion

		#region Windows Form Designer generated code
		/// <summary>
		/// Builds the four tab pages and their controls. The handlers depend on several settings
		/// made here. Every size and position box has MaxLength 2 and a digits-only KeyPress
		/// handler. cboFontName, cboFontSize, cbixpos, cbiypos and cbosignposi are drop-down lists,
		/// so their Text is an item or empty. The image-mode radio buttons and position lists start
		/// disabled, and rbtnfp starts checked. angle is read-only, so it changes only through its
		/// arrows, between -1 and 360, shown with one decimal place.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmWaterMarker));
            this.lblAddLogo = new System.Windows.Forms.Label();
            this.txtSFilePath = new System.Windows.Forms.TextBox();
            this.btnSBrowse = new System.Windows.Forms.Button();
            this.lblwatermark = new System.Windows.Forms.Label();
            this.txtWatermark = new System.Windows.Forms.TextBox();
            this.btnOk = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.tcWmarker = new System.Windows.Forms.TabControl();
            this.tpWaterMark = new System.Windows.Forms.TabPage();
            this.gbWMark = new System.Windows.Forms.GroupBox();
            this.btnFontColorChange = new System.Windows.Forms.Button();
            this.lblWmFontColor = new System.Windows.Forms.Label();
            this.cboFontName = new System.Windows.Forms.ComboBox();
            this.lblFontName = new System.Windows.Forms.Label();
            this.lblFontSize = new System.Windows.Forms.Label();
            this.cboFontSize = new System.Windows.Forms.ComboBox();
            this.lblFontColor = new System.Windows.Forms.Label();
            this.txtoutlinethick = new System.Windows.Forms.TextBox();
            this.lbloutlinethick = new System.Windows.Forms.Label();
            this.chbWmInsert = new System.Windows.Forms.CheckBox();
            this.chbWmOutline = new System.Windows.Forms.CheckBox();
            this.tpFontImage = new System.Windows.Forms.TabPage();
            this.gbStamp = new System.Windows.Forms.GroupBox();
            this.txtidefwidth = new System.Windows.Forms.TextBox();
            this.txtidefheight = new System.Windows.Forms.TextBox();
            this.cbiypos = new System.Windows.Forms.ComboBox();
            this.cbixpos = new System.Windows.Forms.ComboBox();
            this.rbicust = new System.Windows.Forms.RadioButton();
            this.rbideft = new System.Windows.Forms.RadioButton();
            this.txtiwidth = new System.Windows.Forms.TextBox();
            this.txtiheight = new System.Windows.Forms.TextBox();
            this.txtiypos = new System.Windows.Forms.TextBox();
            this.txtixpos = new System.Windows.Forms.TextBox();
            this.lbliwidth = new System.Windows.Forms.Label();
            this.lbliheight = new System.Windows.Forms.Label();
            this.lbliypos = new System.Windows.Forms.Label();
            this.lblixpos = new System.Windows.Forms.Label();
            this.pictureBox = new System.Windows.Forms.PictureBox();
            this.angle = new System.Windows.Forms.NumericUpDown();
            this.chbSInsert = new System.Windows.Forms.CheckBox();
            this.lblSAngle = new System.Windows.Forms.Label();
            this.tpMetaData = new System.Windows.Forms.TabPage();
            this.gbMdata = new System.Windows.Forms.GroupBox();
            this.chbMdInsert = new System.Windows.Forms.CheckBox();
            this.lblMdAuthor = new System.Windows.Forms.Label();
            this.lblMdSubject = new System.Windows.Forms.Label();
            this.lblMdKeywords = new System.Windows.Forms.Label();
            this.txtMAuthor = new System.Windows.Forms.TextBox();
            this.lblMdTitle = new System.Windows.Forms.Label();
            this.txtMSubject = new System.Windows.Forms.TextBox();
            this.txtMTitle = new System.Windows.Forms.TextBox();
            this.txtMKeywords = new System.Windows.Forms.TextBox();
            this.tpSignature = new System.Windows.Forms.TabPage();
            this.gbSignature = new System.Windows.Forms.GroupBox();
            this.lblSignposi = new System.Windows.Forms.Label();
            this.cbosignposi = new System.Windows.Forms.ComboBox();
            this.lblsign = new System.Windows.Forms.Label();
            this.rbtnlp = new System.Windows.Forms.RadioButton();
            this.rbtnfp = new System.Windows.Forms.RadioButton();
            this.SigVisible = new System.Windows.Forms.CheckBox();
            this.lbllocation = new System.Windows.Forms.Label();
            this.txtlocation = new System.Windows.Forms.TextBox();
            this.lblreason = new System.Windows.Forms.Label();
            this.txtreason = new System.Windows.Forms.TextBox();
            this.lblpwd = new System.Windows.Forms.Label();
            this.txtpwd = new System.Windows.Forms.TextBox();
            this.chbSignInsert = new System.Windows.Forms.CheckBox();
            this.lblSignAddLogo = new System.Windows.Forms.Label();
            this.btnSignBrowse = new System.Windows.Forms.Button();
            this.txtSignFilePath = new System.Windows.Forms.TextBox();
            this.tcWmarker.SuspendLayout();
            this.tpWaterMark.SuspendLayout();
            this.gbWMark.SuspendLayout();
            this.tpFontImage.SuspendLayout();
            this.gbStamp.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.angle)).BeginInit();
            this.tpMetaData.SuspendLayout();
            this.gbMdata.SuspendLayout();
            this.tpSignature.SuspendLayout();
            this.gbSignature.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblAddLogo
            // 
            this.lblAddLogo.BackColor = System.Drawing.Color.Transparent;
            this.lblAddLogo.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblAddLogo.Location = new System.Drawing.Point(6, 200);
            this.lblAddLogo.Name = "lblAddLogo";
            this.lblAddLogo.Size = new System.Drawing.Size(56, 16);
            this.lblAddLogo.TabIndex = 0;
            this.lblAddLogo.Text = "Add Logo";
            // 
            // txtSFilePath
            // 
            this.txtSFilePath.BackColor = System.Drawing.Color.White;
            this.txtSFilePath.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtSFilePath.Location = new System.Drawing.Point(66, 200);
            this.txtSFilePath.Name = "txtSFilePath";
            this.txtSFilePath.ReadOnly = true;
            this.txtSFilePath.Size = new System.Drawing.Size(270, 20);
            this.txtSFilePath.TabIndex = 11;
            // 
            // btnSBrowse
            // 
            this.btnSBrowse.BackColor = System.Drawing.Color.Transparent;
            this.btnSBrowse.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSBrowse.Location = new System.Drawing.Point(276, 227);
            this.btnSBrowse.Name = "btnSBrowse";
            this.btnSBrowse.Size = new System.Drawing.Size(62, 22);
            this.btnSBrowse.TabIndex = 12;
            this.btnSBrowse.Text = "Browse...";
            this.btnSBrowse.UseVisualStyleBackColor = false;
            this.btnSBrowse.Click += new System.EventHandler(this.btnSBrowse_Click);
            // 
            // lblwatermark
            // 
            this.lblwatermark.BackColor = System.Drawing.Color.Transparent;
            this.lblwatermark.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblwatermark.Location = new System.Drawing.Point(6, 62);
            this.lblwatermark.Name = "lblwatermark";
            this.lblwatermark.Size = new System.Drawing.Size(292, 16);
            this.lblwatermark.TabIndex = 5;
            this.lblwatermark.Text = "Enter Watermark Text (256 char)(appears on top of page) :";
            // 
            // txtWatermark
            // 
            this.txtWatermark.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtWatermark.Location = new System.Drawing.Point(10, 84);
            this.txtWatermark.MaxLength = 256;
            this.txtWatermark.Name = "txtWatermark";
            this.txtWatermark.Size = new System.Drawing.Size(320, 20);
            this.txtWatermark.TabIndex = 1;
            // 
            // btnOk
            // 
            this.btnOk.BackColor = System.Drawing.Color.Transparent;
            this.btnOk.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnOk.Location = new System.Drawing.Point(172, 358);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(88, 24);
            this.btnOk.TabIndex = 19;
            this.btnOk.Text = "Ok";
            this.btnOk.UseVisualStyleBackColor = false;
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.BackColor = System.Drawing.Color.Transparent;
            this.btnCancel.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnCancel.Location = new System.Drawing.Point(268, 358);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(88, 24);
            this.btnCancel.TabIndex = 19;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = false;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // tcWmarker
            // 
            this.tcWmarker.Controls.Add(this.tpWaterMark);
            this.tcWmarker.Controls.Add(this.tpFontImage);
            this.tcWmarker.Controls.Add(this.tpMetaData);
            this.tcWmarker.Controls.Add(this.tpSignature);
            this.tcWmarker.Location = new System.Drawing.Point(12, 14);
            this.tcWmarker.Name = "tcWmarker";
            this.tcWmarker.SelectedIndex = 0;
            this.tcWmarker.Size = new System.Drawing.Size(360, 312);
            this.tcWmarker.TabIndex = 26;
            // 
            // tpWaterMark
            // 
            this.tpWaterMark.BackColor = System.Drawing.Color.White;
            this.tpWaterMark.Controls.Add(this.gbWMark);
            this.tpWaterMark.Location = new System.Drawing.Point(4, 22);
            this.tpWaterMark.Name = "tpWaterMark";
            this.tpWaterMark.Size = new System.Drawing.Size(352, 286);
            this.tpWaterMark.TabIndex = 0;
            this.tpWaterMark.Text = "Water Mark Text";
            this.tpWaterMark.UseVisualStyleBackColor = true;
            // 
            // gbWMark
            // 
            this.gbWMark.Controls.Add(this.btnFontColorChange);
            this.gbWMark.Controls.Add(this.lblWmFontColor);
            this.gbWMark.Controls.Add(this.cboFontName);
            this.gbWMark.Controls.Add(this.lblFontName);
            this.gbWMark.Controls.Add(this.lblFontSize);
            this.gbWMark.Controls.Add(this.cboFontSize);
            this.gbWMark.Controls.Add(this.lblFontColor);
            this.gbWMark.Controls.Add(this.txtoutlinethick);
            this.gbWMark.Controls.Add(this.lbloutlinethick);
            this.gbWMark.Controls.Add(this.chbWmInsert);
            this.gbWMark.Controls.Add(this.chbWmOutline);
            this.gbWMark.Controls.Add(this.txtWatermark);
            this.gbWMark.Controls.Add(this.lblwatermark);
            this.gbWMark.Location = new System.Drawing.Point(2, 2);
            this.gbWMark.Name = "gbWMark";
            this.gbWMark.Size = new System.Drawing.Size(350, 282);
            this.gbWMark.TabIndex = 1;
            this.gbWMark.TabStop = false;
            this.gbWMark.Text = "WaterMark";
            // 
            // btnFontColorChange
            // 
            this.btnFontColorChange.Location = new System.Drawing.Point(216, 191);
            this.btnFontColorChange.Name = "btnFontColorChange";
            this.btnFontColorChange.Size = new System.Drawing.Size(74, 24);
            this.btnFontColorChange.TabIndex = 5;
            this.btnFontColorChange.Text = "Change";
            this.btnFontColorChange.Click += new System.EventHandler(this.btnColorChange_Click);
            // 
            // lblWmFontColor
            // 
            this.lblWmFontColor.ForeColor = System.Drawing.Color.Transparent;
            this.lblWmFontColor.Location = new System.Drawing.Point(97, 195);
            this.lblWmFontColor.Name = "lblWmFontColor";
            this.lblWmFontColor.Size = new System.Drawing.Size(85, 20);
            this.lblWmFontColor.TabIndex = 4;
            // 
            // cboFontName
            // 
            this.cboFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboFontName.Location = new System.Drawing.Point(98, 125);
            this.cboFontName.Name = "cboFontName";
            this.cboFontName.Size = new System.Drawing.Size(232, 21);
            this.cboFontName.TabIndex = 2;
            // 
            // lblFontName
            // 
            this.lblFontName.BackColor = System.Drawing.Color.Transparent;
            this.lblFontName.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFontName.Location = new System.Drawing.Point(5, 128);
            this.lblFontName.Name = "lblFontName";
            this.lblFontName.Size = new System.Drawing.Size(68, 16);
            this.lblFontName.TabIndex = 21;
            this.lblFontName.Text = "Font Name :";
            // 
            // lblFontSize
            // 
            this.lblFontSize.BackColor = System.Drawing.Color.Transparent;
            this.lblFontSize.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFontSize.Location = new System.Drawing.Point(5, 162);
            this.lblFontSize.Name = "lblFontSize";
            this.lblFontSize.Size = new System.Drawing.Size(70, 16);
            this.lblFontSize.TabIndex = 22;
            this.lblFontSize.Text = "Font Size :";
            // 
            // cboFontSize
            // 
            this.cboFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboFontSize.Items.AddRange(new object[] {
            "100",
            "110",
            "120",
            "130",
            "140",
            "150",
            "160",
            "170",
            "180",
            "190"});
            this.cboFontSize.Location = new System.Drawing.Point(98, 159);
            this.cboFontSize.Name = "cboFontSize";
            this.cboFontSize.Size = new System.Drawing.Size(82, 21);
            this.cboFontSize.TabIndex = 3;
            // 
            // lblFontColor
            // 
            this.lblFontColor.BackColor = System.Drawing.Color.Transparent;
            this.lblFontColor.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFontColor.Location = new System.Drawing.Point(5, 195);
            this.lblFontColor.Name = "lblFontColor";
            this.lblFontColor.Size = new System.Drawing.Size(72, 24);
            this.lblFontColor.TabIndex = 25;
            this.lblFontColor.Text = "Font &Color :";
            // 
            // txtoutlinethick
            // 
            this.txtoutlinethick.Location = new System.Drawing.Point(230, 236);
            this.txtoutlinethick.MaxLength = 2;
            this.txtoutlinethick.Name = "txtoutlinethick";
            this.txtoutlinethick.Size = new System.Drawing.Size(34, 20);
            this.txtoutlinethick.TabIndex = 7;
            this.txtoutlinethick.Text = "0";
            this.txtoutlinethick.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtoutlinethick_KeyPress);
            // 
            // lbloutlinethick
            // 
            this.lbloutlinethick.AutoSize = true;
            this.lbloutlinethick.Location = new System.Drawing.Point(122, 240);
            this.lbloutlinethick.Name = "lbloutlinethick";
            this.lbloutlinethick.Size = new System.Drawing.Size(102, 13);
            this.lbloutlinethick.TabIndex = 18;
            this.lbloutlinethick.Text = "Out Line Thickness:";
            // 
            // chbWmInsert
            // 
            this.chbWmInsert.Location = new System.Drawing.Point(8, 28);
            this.chbWmInsert.Name = "chbWmInsert";
            this.chbWmInsert.Size = new System.Drawing.Size(110, 20);
            this.chbWmInsert.TabIndex = 0;
            this.chbWmInsert.Text = "Insert WaterMark";
            this.chbWmInsert.CheckedChanged += new System.EventHandler(this.chbWmInsert_CheckedChanged);
            // 
            // chbWmOutline
            // 
            this.chbWmOutline.Location = new System.Drawing.Point(10, 236);
            this.chbWmOutline.Name = "chbWmOutline";
            this.chbWmOutline.Size = new System.Drawing.Size(92, 22);
            this.chbWmOutline.TabIndex = 6;
            this.chbWmOutline.Text = "Out Line Only";
            this.chbWmOutline.CheckedChanged += new System.EventHandler(this.chbWmOutline_CheckedChanged);
            // 
            // tpFontImage
            // 
            this.tpFontImage.BackColor = System.Drawing.Color.White;
            this.tpFontImage.Controls.Add(this.gbStamp);
            this.tpFontImage.Location = new System.Drawing.Point(4, 22);
            this.tpFontImage.Name = "tpFontImage";
            this.tpFontImage.Size = new System.Drawing.Size(352, 286);
            this.tpFontImage.TabIndex = 1;
            this.tpFontImage.Text = "Image";
            this.tpFontImage.UseVisualStyleBackColor = true;
            // 
            // gbStamp
            // 
            this.gbStamp.Controls.Add(this.txtidefwidth);
            this.gbStamp.Controls.Add(this.txtidefheight);
            this.gbStamp.Controls.Add(this.cbiypos);
            this.gbStamp.Controls.Add(this.cbixpos);
            this.gbStamp.Controls.Add(this.rbicust);
            this.gbStamp.Controls.Add(this.rbideft);
            this.gbStamp.Controls.Add(this.txtiwidth);
            this.gbStamp.Controls.Add(this.txtiheight);
            this.gbStamp.Controls.Add(this.txtiypos);
            this.gbStamp.Controls.Add(this.txtixpos);
            this.gbStamp.Controls.Add(this.lbliwidth);
            this.gbStamp.Controls.Add(this.lbliheight);
            this.gbStamp.Controls.Add(this.lbliypos);
            this.gbStamp.Controls.Add(this.lblixpos);
            this.gbStamp.Controls.Add(this.pictureBox);
            this.gbStamp.Controls.Add(this.angle);
            this.gbStamp.Controls.Add(this.chbSInsert);
            this.gbStamp.Controls.Add(this.lblSAngle);
            this.gbStamp.Controls.Add(this.btnSBrowse);
            this.gbStamp.Controls.Add(this.txtSFilePath);
            this.gbStamp.Controls.Add(this.lblAddLogo);
            this.gbStamp.Location = new System.Drawing.Point(2, 3);
            this.gbStamp.Name = "gbStamp";
            this.gbStamp.Size = new System.Drawing.Size(346, 282);
            this.gbStamp.TabIndex = 17;
            this.gbStamp.TabStop = false;
            this.gbStamp.Text = "Image";
            // 
            // txtidefwidth
            // 
            this.txtidefwidth.Enabled = false;
            this.txtidefwidth.Location = new System.Drawing.Point(115, 165);
            this.txtidefwidth.MaxLength = 2;
            this.txtidefwidth.Name = "txtidefwidth";
            this.txtidefwidth.Size = new System.Drawing.Size(69, 20);
            this.txtidefwidth.TabIndex = 6;
            this.txtidefwidth.Text = "40";
            this.txtidefwidth.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtidefwidth_KeyPress);
            // 
            // txtidefheight
            // 
            this.txtidefheight.Enabled = false;
            this.txtidefheight.Location = new System.Drawing.Point(115, 133);
            this.txtidefheight.MaxLength = 2;
            this.txtidefheight.Name = "txtidefheight";
            this.txtidefheight.Size = new System.Drawing.Size(69, 20);
            this.txtidefheight.TabIndex = 5;
            this.txtidefheight.Text = "30";
            this.txtidefheight.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtidefheight_KeyPress);
            // 
            // cbiypos
            // 
            this.cbiypos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbiypos.Enabled = false;
            this.cbiypos.FormattingEnabled = true;
            this.cbiypos.Items.AddRange(new object[] {
            "Top",
            "Middle",
            "Bottom"});
            this.cbiypos.Location = new System.Drawing.Point(115, 100);
            this.cbiypos.Name = "cbiypos";
            this.cbiypos.Size = new System.Drawing.Size(69, 21);
            this.cbiypos.TabIndex = 4;
            // 
            // cbixpos
            // 
            this.cbixpos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbixpos.Enabled = false;
            this.cbixpos.FormattingEnabled = true;
            this.cbixpos.Items.AddRange(new object[] {
            "Left",
            "Center",
            "Right"});
            this.cbixpos.Location = new System.Drawing.Point(115, 67);
            this.cbixpos.Name = "cbixpos";
            this.cbixpos.Size = new System.Drawing.Size(69, 21);
            this.cbixpos.TabIndex = 3;
            // 
            // rbicust
            // 
            this.rbicust.AutoSize = true;
            this.rbicust.Enabled = false;
            this.rbicust.Location = new System.Drawing.Point(232, 40);
            this.rbicust.Name = "rbicust";
            this.rbicust.Size = new System.Drawing.Size(73, 17);
            this.rbicust.TabIndex = 2;
            this.rbicust.TabStop = true;
            this.rbicust.Text = "Customize";
            this.rbicust.UseVisualStyleBackColor = true;
            this.rbicust.CheckedChanged += new System.EventHandler(this.rbicust_CheckedChanged);
            // 
            // rbideft
            // 
            this.rbideft.AutoSize = true;
            this.rbideft.Enabled = false;
            this.rbideft.Location = new System.Drawing.Point(115, 40);
            this.rbideft.Name = "rbideft";
            this.rbideft.Size = new System.Drawing.Size(59, 17);
            this.rbideft.TabIndex = 1;
            this.rbideft.TabStop = true;
            this.rbideft.Text = "Default";
            this.rbideft.UseVisualStyleBackColor = true;
            this.rbideft.CheckedChanged += new System.EventHandler(this.rbideft_CheckedChanged);
            // 
            // txtiwidth
            // 
            this.txtiwidth.Location = new System.Drawing.Point(232, 165);
            this.txtiwidth.MaxLength = 2;
            this.txtiwidth.Name = "txtiwidth";
            this.txtiwidth.Size = new System.Drawing.Size(69, 20);
            this.txtiwidth.TabIndex = 10;
            this.txtiwidth.Text = "50";
            this.txtiwidth.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtiwidth_KeyPress);
            // 
            // txtiheight
            // 
            this.txtiheight.Location = new System.Drawing.Point(232, 133);
            this.txtiheight.MaxLength = 2;
            this.txtiheight.Name = "txtiheight";
            this.txtiheight.Size = new System.Drawing.Size(69, 20);
            this.txtiheight.TabIndex = 9;
            this.txtiheight.Text = "40";
            this.txtiheight.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtiheight_KeyPress);
            // 
            // txtiypos
            // 
            this.txtiypos.Location = new System.Drawing.Point(232, 100);
            this.txtiypos.MaxLength = 2;
            this.txtiypos.Name = "txtiypos";
            this.txtiypos.Size = new System.Drawing.Size(69, 20);
            this.txtiypos.TabIndex = 8;
            this.txtiypos.Text = "0";
            this.txtiypos.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtiypos_KeyPress);
            // 
            // txtixpos
            // 
            this.txtixpos.Location = new System.Drawing.Point(232, 67);
            this.txtixpos.MaxLength = 2;
            this.txtixpos.Name = "txtixpos";
            this.txtixpos.Size = new System.Drawing.Size(69, 20);
            this.txtixpos.TabIndex = 7;
            this.txtixpos.Text = "0";
            this.txtixpos.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtixpos_KeyPress);
            // 
            // lbliwidth
            // 
            this.lbliwidth.AutoSize = true;
            this.lbliwidth.Location = new System.Drawing.Point(4, 168);
            this.lbliwidth.Name = "lbliwidth";
            this.lbliwidth.Size = new System.Drawing.Size(41, 13);
            this.lbliwidth.TabIndex = 26;
            this.lbliwidth.Text = "Width :";
            // 
            // lbliheight
            // 
            this.lbliheight.AutoSize = true;
            this.lbliheight.Location = new System.Drawing.Point(3, 136);
            this.lbliheight.Name = "lbliheight";
            this.lbliheight.Size = new System.Drawing.Size(44, 13);
            this.lbliheight.TabIndex = 25;
            this.lbliheight.Text = "Height :";
            // 
            // lbliypos
            // 
            this.lbliypos.AutoSize = true;
            this.lbliypos.Location = new System.Drawing.Point(4, 103);
            this.lbliypos.Name = "lbliypos";
            this.lbliypos.Size = new System.Drawing.Size(60, 13);
            this.lbliypos.TabIndex = 24;
            this.lbliypos.Text = "Y-Position :";
            // 
            // lblixpos
            // 
            this.lblixpos.AutoSize = true;
            this.lblixpos.Location = new System.Drawing.Point(5, 70);
            this.lblixpos.Name = "lblixpos";
            this.lblixpos.Size = new System.Drawing.Size(60, 13);
            this.lblixpos.TabIndex = 23;
            this.lblixpos.Text = "X-Position :";
            // 
            // pictureBox
            // 
            this.pictureBox.Location = new System.Drawing.Point(207, 241);
            this.pictureBox.Name = "pictureBox";
            this.pictureBox.Size = new System.Drawing.Size(35, 34);
            this.pictureBox.TabIndex = 22;
            this.pictureBox.TabStop = false;
            this.pictureBox.Visible = false;
            // 
            // angle
            // 
            this.angle.BackColor = System.Drawing.Color.White;
            this.angle.DecimalPlaces = 1;
            this.angle.Enabled = false;
            this.angle.Location = new System.Drawing.Point(116, 244);
            this.angle.Maximum = new decimal(new int[] {
            360,
            0,
            0,
            0});
            this.angle.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            -2147483648});
            this.angle.Name = "angle";
            this.angle.ReadOnly = true;
            this.angle.Size = new System.Drawing.Size(88, 20);
            this.angle.TabIndex = 13;
            this.angle.ValueChanged += new System.EventHandler(this.angle_ValueChanged);
            // 
            // chbSInsert
            // 
            this.chbSInsert.Location = new System.Drawing.Point(8, 14);
            this.chbSInsert.Name = "chbSInsert";
            this.chbSInsert.Size = new System.Drawing.Size(196, 20);
            this.chbSInsert.TabIndex = 0;
            this.chbSInsert.Text = "Insert Image(appears behind page)";
            this.chbSInsert.CheckedChanged += new System.EventHandler(this.chbSInsert_CheckedChanged);
            // 
            // lblSAngle
            // 
            this.lblSAngle.BackColor = System.Drawing.Color.Transparent;
            this.lblSAngle.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSAngle.Location = new System.Drawing.Point(6, 246);
            this.lblSAngle.Name = "lblSAngle";
            this.lblSAngle.Size = new System.Drawing.Size(104, 14);
            this.lblSAngle.TabIndex = 0;
            this.lblSAngle.Text = "Logo Angle :";
            // 
            // tpMetaData
            // 
            this.tpMetaData.BackColor = System.Drawing.Color.White;
            this.tpMetaData.Controls.Add(this.gbMdata);
            this.tpMetaData.Location = new System.Drawing.Point(4, 22);
            this.tpMetaData.Name = "tpMetaData";
            this.tpMetaData.Size = new System.Drawing.Size(352, 286);
            this.tpMetaData.TabIndex = 3;
            this.tpMetaData.Text = "Meta Data";
            this.tpMetaData.UseVisualStyleBackColor = true;
            // 
            // gbMdata
            // 
            this.gbMdata.Controls.Add(this.chbMdInsert);
            this.gbMdata.Controls.Add(this.lblMdAuthor);
            this.gbMdata.Controls.Add(this.lblMdSubject);
            this.gbMdata.Controls.Add(this.lblMdKeywords);
            this.gbMdata.Controls.Add(this.txtMAuthor);
            this.gbMdata.Controls.Add(this.lblMdTitle);
            this.gbMdata.Controls.Add(this.txtMSubject);
            this.gbMdata.Controls.Add(this.txtMTitle);
            this.gbMdata.Controls.Add(this.txtMKeywords);
            this.gbMdata.Location = new System.Drawing.Point(6, 2);
            this.gbMdata.Name = "gbMdata";
            this.gbMdata.Size = new System.Drawing.Size(340, 284);
            this.gbMdata.TabIndex = 0;
            this.gbMdata.TabStop = false;
            this.gbMdata.Text = "Meta Data";
            // 
            // chbMdInsert
            // 
            this.chbMdInsert.Location = new System.Drawing.Point(14, 28);
            this.chbMdInsert.Name = "chbMdInsert";
            this.chbMdInsert.Size = new System.Drawing.Size(128, 24);
            this.chbMdInsert.TabIndex = 0;
            this.chbMdInsert.Text = "Insert Meta Data";
            this.chbMdInsert.CheckedChanged += new System.EventHandler(this.chbMetaData_CheckedChanged);
            // 
            // lblMdAuthor
            // 
            this.lblMdAuthor.Location = new System.Drawing.Point(8, 105);
            this.lblMdAuthor.Name = "lblMdAuthor";
            this.lblMdAuthor.Size = new System.Drawing.Size(60, 16);
            this.lblMdAuthor.TabIndex = 1;
            this.lblMdAuthor.Text = "Author :";
            // 
            // lblMdSubject
            // 
            this.lblMdSubject.Location = new System.Drawing.Point(8, 150);
            this.lblMdSubject.Name = "lblMdSubject";
            this.lblMdSubject.Size = new System.Drawing.Size(60, 16);
            this.lblMdSubject.TabIndex = 1;
            this.lblMdSubject.Text = "Subject :";
            // 
            // lblMdKeywords
            // 
            this.lblMdKeywords.Location = new System.Drawing.Point(8, 195);
            this.lblMdKeywords.Name = "lblMdKeywords";
            this.lblMdKeywords.Size = new System.Drawing.Size(60, 16);
            this.lblMdKeywords.TabIndex = 1;
            this.lblMdKeywords.Text = "Keywords :";
            // 
            // txtMAuthor
            // 
            this.txtMAuthor.BackColor = System.Drawing.SystemColors.Window;
            this.txtMAuthor.Location = new System.Drawing.Point(72, 106);
            this.txtMAuthor.Name = "txtMAuthor";
            this.txtMAuthor.ReadOnly = true;
            this.txtMAuthor.Size = new System.Drawing.Size(178, 20);
            this.txtMAuthor.TabIndex = 2;
            // 
            // lblMdTitle
            // 
            this.lblMdTitle.Location = new System.Drawing.Point(8, 60);
            this.lblMdTitle.Name = "lblMdTitle";
            this.lblMdTitle.Size = new System.Drawing.Size(60, 16);
            this.lblMdTitle.TabIndex = 1;
            this.lblMdTitle.Text = "Title :";
            // 
            // txtMSubject
            // 
            this.txtMSubject.Location = new System.Drawing.Point(72, 150);
            this.txtMSubject.Name = "txtMSubject";
            this.txtMSubject.Size = new System.Drawing.Size(178, 20);
            this.txtMSubject.TabIndex = 3;
            // 
            // txtMTitle
            // 
            this.txtMTitle.Location = new System.Drawing.Point(72, 62);
            this.txtMTitle.Name = "txtMTitle";
            this.txtMTitle.Size = new System.Drawing.Size(178, 20);
            this.txtMTitle.TabIndex = 1;
            // 
            // txtMKeywords
            // 
            this.txtMKeywords.Location = new System.Drawing.Point(74, 194);
            this.txtMKeywords.Multiline = true;
            this.txtMKeywords.Name = "txtMKeywords";
            this.txtMKeywords.Size = new System.Drawing.Size(256, 72);
            this.txtMKeywords.TabIndex = 4;
            // 
            // tpSignature
            // 
            this.tpSignature.BackColor = System.Drawing.Color.White;
            this.tpSignature.Controls.Add(this.gbSignature);
            this.tpSignature.Location = new System.Drawing.Point(4, 22);
            this.tpSignature.Name = "tpSignature";
            this.tpSignature.Size = new System.Drawing.Size(352, 286);
            this.tpSignature.TabIndex = 4;
            this.tpSignature.Text = "Signature";
            this.tpSignature.UseVisualStyleBackColor = true;
            // 
            // gbSignature
            // 
            this.gbSignature.Controls.Add(this.lblSignposi);
            this.gbSignature.Controls.Add(this.cbosignposi);
            this.gbSignature.Controls.Add(this.lblsign);
            this.gbSignature.Controls.Add(this.rbtnlp);
            this.gbSignature.Controls.Add(this.rbtnfp);
            this.gbSignature.Controls.Add(this.SigVisible);
            this.gbSignature.Controls.Add(this.lbllocation);
            this.gbSignature.Controls.Add(this.txtlocation);
            this.gbSignature.Controls.Add(this.lblreason);
            this.gbSignature.Controls.Add(this.txtreason);
            this.gbSignature.Controls.Add(this.lblpwd);
            this.gbSignature.Controls.Add(this.txtpwd);
            this.gbSignature.Controls.Add(this.chbSignInsert);
            this.gbSignature.Controls.Add(this.lblSignAddLogo);
            this.gbSignature.Controls.Add(this.btnSignBrowse);
            this.gbSignature.Controls.Add(this.txtSignFilePath);
            this.gbSignature.Location = new System.Drawing.Point(3, 3);
            this.gbSignature.Name = "gbSignature";
            this.gbSignature.Size = new System.Drawing.Size(343, 280);
            this.gbSignature.TabIndex = 0;
            this.gbSignature.TabStop = false;
            this.gbSignature.Text = "Signature";
            // 
            // lblSignposi
            // 
            this.lblSignposi.AutoSize = true;
            this.lblSignposi.Location = new System.Drawing.Point(4, 148);
            this.lblSignposi.Name = "lblSignposi";
            this.lblSignposi.Size = new System.Drawing.Size(77, 13);
            this.lblSignposi.TabIndex = 58;
            this.lblSignposi.Text = "Sign Position : ";
            // 
            // cbosignposi
            // 
            this.cbosignposi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbosignposi.FormattingEnabled = true;
            this.cbosignposi.Items.AddRange(new object[] {
            "Top-Left",
            "Top-Right",
            "Center",
            "Bottom-Left",
            "Bottom-Right"});
            this.cbosignposi.Location = new System.Drawing.Point(81, 145);
            this.cbosignposi.Name = "cbosignposi";
            this.cbosignposi.Size = new System.Drawing.Size(140, 21);
            this.cbosignposi.TabIndex = 6;
            // 
            // lblsign
            // 
            this.lblsign.AutoSize = true;
            this.lblsign.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblsign.Location = new System.Drawing.Point(4, 118);
            this.lblsign.Name = "lblsign";
            this.lblsign.Size = new System.Drawing.Size(51, 14);
            this.lblsign.TabIndex = 56;
            this.lblsign.Text = "Sign On :";
            // 
            // rbtnlp
            // 
            this.rbtnlp.AutoSize = true;
            this.rbtnlp.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rbtnlp.Location = new System.Drawing.Point(196, 116);
            this.rbtnlp.Name = "rbtnlp";
            this.rbtnlp.Size = new System.Drawing.Size(73, 18);
            this.rbtnlp.TabIndex = 5;
            this.rbtnlp.TabStop = true;
            this.rbtnlp.Text = "Last Page";
            this.rbtnlp.UseVisualStyleBackColor = true;
            this.rbtnlp.CheckedChanged += new System.EventHandler(this.rbtnlp_CheckedChanged);
            // 
            // rbtnfp
            // 
            this.rbtnfp.AutoSize = true;
            this.rbtnfp.Checked = true;
            this.rbtnfp.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rbtnfp.Location = new System.Drawing.Point(80, 116);
            this.rbtnfp.Name = "rbtnfp";
            this.rbtnfp.Size = new System.Drawing.Size(73, 18);
            this.rbtnfp.TabIndex = 4;
            this.rbtnfp.TabStop = true;
            this.rbtnfp.Text = "First Page";
            this.rbtnfp.UseVisualStyleBackColor = true;
            this.rbtnfp.CheckedChanged += new System.EventHandler(this.rbtnfp_CheckedChanged);
            // 
            // SigVisible
            // 
            this.SigVisible.AutoSize = true;
            this.SigVisible.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.SigVisible.Location = new System.Drawing.Point(156, 244);
            this.SigVisible.Name = "SigVisible";
            this.SigVisible.Size = new System.Drawing.Size(177, 18);
            this.SigVisible.TabIndex = 9;
            this.SigVisible.Text = "Check to make visible signature";
            this.SigVisible.UseVisualStyleBackColor = true;
            this.SigVisible.CheckedChanged += new System.EventHandler(this.SigVisible_CheckedChanged);
            // 
            // lbllocation
            // 
            this.lbllocation.AutoSize = true;
            this.lbllocation.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbllocation.Location = new System.Drawing.Point(4, 215);
            this.lbllocation.Name = "lbllocation";
            this.lbllocation.Size = new System.Drawing.Size(48, 14);
            this.lbllocation.TabIndex = 52;
            this.lbllocation.Text = "Location";
            // 
            // txtlocation
            // 
            this.txtlocation.Location = new System.Drawing.Point(61, 211);
            this.txtlocation.Name = "txtlocation";
            this.txtlocation.Size = new System.Drawing.Size(271, 20);
            this.txtlocation.TabIndex = 8;
            // 
            // lblreason
            // 
            this.lblreason.AutoSize = true;
            this.lblreason.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblreason.Location = new System.Drawing.Point(4, 184);
            this.lblreason.Name = "lblreason";
            this.lblreason.Size = new System.Drawing.Size(44, 14);
            this.lblreason.TabIndex = 48;
            this.lblreason.Text = "Reason";
            // 
            // txtreason
            // 
            this.txtreason.Location = new System.Drawing.Point(61, 178);
            this.txtreason.Name = "txtreason";
            this.txtreason.Size = new System.Drawing.Size(271, 20);
            this.txtreason.TabIndex = 7;
            // 
            // lblpwd
            // 
            this.lblpwd.BackColor = System.Drawing.Color.Transparent;
            this.lblpwd.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblpwd.Location = new System.Drawing.Point(5, 86);
            this.lblpwd.Name = "lblpwd";
            this.lblpwd.Size = new System.Drawing.Size(68, 16);
            this.lblpwd.TabIndex = 46;
            this.lblpwd.Text = "Password :";
            // 
            // txtpwd
            // 
            this.txtpwd.Location = new System.Drawing.Point(79, 83);
            this.txtpwd.Name = "txtpwd";
            this.txtpwd.PasswordChar = '*';
            this.txtpwd.Size = new System.Drawing.Size(190, 20);
            this.txtpwd.TabIndex = 3;
            // 
            // chbSignInsert
            // 
            this.chbSignInsert.Location = new System.Drawing.Point(8, 16);
            this.chbSignInsert.Name = "chbSignInsert";
            this.chbSignInsert.Size = new System.Drawing.Size(104, 24);
            this.chbSignInsert.TabIndex = 0;
            this.chbSignInsert.Text = "Insert Signature";
            this.chbSignInsert.CheckedChanged += new System.EventHandler(this.chbSignInsert_CheckedChanged);
            // 
            // lblSignAddLogo
            // 
            this.lblSignAddLogo.BackColor = System.Drawing.Color.Transparent;
            this.lblSignAddLogo.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSignAddLogo.Location = new System.Drawing.Point(6, 51);
            this.lblSignAddLogo.Name = "lblSignAddLogo";
            this.lblSignAddLogo.Size = new System.Drawing.Size(68, 16);
            this.lblSignAddLogo.TabIndex = 0;
            this.lblSignAddLogo.Text = "Certificate :";
            // 
            // btnSignBrowse
            // 
            this.btnSignBrowse.BackColor = System.Drawing.Color.Transparent;
            this.btnSignBrowse.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSignBrowse.Location = new System.Drawing.Point(275, 51);
            this.btnSignBrowse.Name = "btnSignBrowse";
            this.btnSignBrowse.Size = new System.Drawing.Size(57, 22);
            this.btnSignBrowse.TabIndex = 2;
            this.btnSignBrowse.Text = "Browse...";
            this.btnSignBrowse.UseVisualStyleBackColor = false;
            this.btnSignBrowse.Click += new System.EventHandler(this.btnSignBrowse_Click);
            // 
            // txtSignFilePath
            // 
            this.txtSignFilePath.BackColor = System.Drawing.SystemColors.Window;
            this.txtSignFilePath.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtSignFilePath.Location = new System.Drawing.Point(80, 51);
            this.txtSignFilePath.Name = "txtSignFilePath";
            this.txtSignFilePath.ReadOnly = true;
            this.txtSignFilePath.Size = new System.Drawing.Size(189, 20);
            this.txtSignFilePath.TabIndex = 1;
            // 
            // frmWaterMarker
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
            this.ClientSize = new System.Drawing.Size(388, 416);
            this.Controls.Add(this.tcWmarker);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.btnCancel);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimumSize = new System.Drawing.Size(200, 200);
            this.Name = "frmWaterMarker";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "WaterMarker";
            this.Load += new System.EventHandler(this.frmWaterMarker_Load);
            this.tcWmarker.ResumeLayout(false);
            this.tpWaterMark.ResumeLayout(false);
            this.gbWMark.ResumeLayout(false);
            this.gbWMark.PerformLayout();
            this.tpFontImage.ResumeLayout(false);
            this.gbStamp.ResumeLayout(false);
            this.gbStamp.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.angle)).EndInit();
            this.tpMetaData.ResumeLayout(false);
            this.gbMdata.ResumeLayout(false);
            this.gbMdata.PerformLayout();
            this.tpSignature.ResumeLayout(false);
            this.gbSignature.ResumeLayout(false);
            this.gbSignature.PerformLayout();
            this.ResumeLayout(false);

		}
		#endregion

		#region File Browse Button Click Event
		/// <summary>
		/// Lets the user pick the background image and loads it to prove it opens as a Bitmap. The
		/// cast throws for an image that is not a Bitmap, such as a metafile chosen through "All
		/// files", and that error also goes to the message box.
		/// </summary>
		private void btnSBrowse_Click(object sender, System.EventArgs e)
		{
			openFile.Filter="Image Files (JPG, JPEG, GIF, BMP, TIF,PNG)|*.jpg;*.jpeg;*.gif;*.bmp;*.tif;*.png|All files (*.*)|*.*"; 
			openFile.FilterIndex = 0; 
			if (openFile.ShowDialog() == System.Windows.Forms.DialogResult.OK) 
			{
				try
				{
					// The bitmap is kept in img. GDI+ keeps the file open while an image loaded
					// with Image.FromFile is alive, so the one it replaces is disposed first. A
					// file that is no image throws, and the path box keeps its old text.
					if(img != null)
						img.Dispose();
					img = (Bitmap)Image.FromFile(openFile.FileName);
					txtSFilePath.Text = openFile.FileName;
					angle.Enabled=true;
					// The handler is run once so that an out-of-range value already in the box is
					// wrapped as soon as an image is chosen.
					angle_ValueChanged(null, EventArgs.Empty);
				}
				catch(Exception ex)
				{
					MessageBox.Show(ex.Message,"Word2PDF Converter");
				}
			}
		}
		#endregion

		#region Btn Cancel Click Event
		/// <summary>
		/// Closing without Ok leaves reloadflag and the copied settings unchanged. Flags that the
		/// check-box and radio handlers wrote while the dialog was open are not undone.
		/// </summary>
		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}
		#endregion

		#region To Fill the Font family 
		/// <summary>
		/// Fills the font list and selects the first entry of each drop-down, with "Bottom-Left"
		/// for the signature position. Load calls it before restoring, so these selections are the
		/// defaults that the restore branch then overrides.
		/// </summary>
		private void FilllbFontName()
		{
			// A fresh InstalledFontCollection is read on each call, and each family adds one entry
			// in the collection's order.
			foreach (FontFamily item in new System.Drawing.Text.InstalledFontCollection().Families)
			{
				// GetName(0) returns the family name for the neutral language.
				cboFontName.Items.Add(item.GetName(0));
			}

			// This throws if a list is empty. The exception is caught by the try in
			// frmWaterMarker_Load and shown as a message.
			cboFontName.SelectedIndex =0;
			cboFontSize.SelectedIndex =0;
			cbixpos.SelectedIndex =0;
			cbiypos.SelectedIndex =0;
			// Index 3 is "Bottom-Left", the same value used when the position text is empty in
			// btnOk_Click and in Load.
			cbosignposi.SelectedIndex = 3;
		}
		#endregion

		#region Ok Click Event
		/// <summary>
		/// Copies the four sections into frmMain and PDFSigner in a fixed order: watermark, image,
		/// metadata, signature. When a required-input check fails, the method shows a message,
		/// focuses the box and returns. Sections before it stay written, later ones keep their old
		/// values, reloadflag is not set and the dialog stays open. A section whose box is unticked
		/// only clears its flags and leaves its stored values for a later restore.
		/// </summary>
		private void btnOk_Click(object sender, System.EventArgs e)
		{
			if(chbWmInsert.Checked==true)
			{
				// wmFlag is set before the text check, so it stays true if that check returns
				// early.
				frmMain.wmFlag= true;
				if(txtWatermark.Text.Trim()=="")
				{
					MessageBox.Show("Please Write WatermarkText","Word2PDF Converter",MessageBoxButtons.OK,MessageBoxIcon.Information);
					txtWatermark.Focus();
					return;
				}
				// The text is stored untrimmed, because Trim is used only for the empty test. For
				// example, "  Draft " keeps its spaces.
				frmMain.StampStr = txtWatermark.Text;
				frmMain.wmInsertFlag = true;
				if(chbWmOutline.Checked == true)
				{
					frmMain.wmOutLine=1;
					// The KeyPress handlers admit only numeric characters and backspace,
					// and MaxLength is 2, so this parses 0 to 99.
					if(txtoutlinethick.Text!="")
						frmMain.wmoutlinethickness=int.Parse(txtoutlinethick.Text);
					else
						frmMain.wmoutlinethickness=0;
						
				}
				else
				{
					frmMain.wmOutLine=0;
					// When outline is off, thickness is forced to 0 in both the box and frmMain.
					txtoutlinethick.Text="0";
					frmMain.wmoutlinethickness=0;
				}

				// Text is empty only when no font is selected; in that case a fixed family name is
				// stored.
				if(cboFontName.Text !="")
					frmMain.wmFontName = cboFontName.Text;
				else
					frmMain.wmFontName = "Microsoft Sans Serif";

				if(cboFontSize.Text.Trim()!="")
				{
					// This parse relies on cboFontSize being a DropDownList with only numeric
					// items. Text is empty only when nothing is selected, which the else branch
					// handles.
					wmFontSize = int.Parse(cboFontSize.Text);
				}
				else
				{
					wmFontSize = 100;
				}
				frmMain.wmFontSize = wmFontSize;
				// The colour is read from the label's BackColor, which the colour dialog or Load
				// sets. Before any choice it is LightGray.
				frmMain.wmFontColor = lblWmFontColor.BackColor;
			}
			else
			{
				frmMain.wmInsertFlag = false;
				frmMain.wmFlag= false;
			}

			if(chbSInsert.Checked==true)
			{
				// Both image flags are set before the path check and stay set on an early return.
				frmMain.sFlag= true;
				frmMain.sInsertFlag = true;
				if(txtSFilePath.Text.Trim()=="")
				{
					MessageBox.Show("please select a image","Word2PDF Converter",MessageBoxButtons.OK,MessageBoxIcon.Information);
					txtSFilePath.Focus();
					return;
				}
				frmMain.stampFilePath= txtSFilePath.Text;
				// The decimal spin value is narrowed to float for frmMain.
				frmMain.imgAngle = (float)angle.Value;
				if(rbicust.Checked == true)
				{
					frmMain.rbiCustFlag = true;
					frmMain.rbiDefFlag = false;
					if(txtixpos.Text.Trim()!="")
					{
						// In custom mode the X and Y boxes are stored as typed, 0 to 99, and a
						// blank box counts as 0.
						frmMain.siHPosition = Convert.ToInt32(txtixpos.Text);
					}
					else
					{
						frmMain.siHPosition = 0;
					}
					if(txtiypos.Text.Trim()!="")
					{
						frmMain.siVPosition = Convert.ToInt32(txtiypos.Text);
					}
					else
					{
						frmMain.siVPosition = 0;
					}
					// MaxLength is 2, so "0" and "00" are the only all-zero entries. Both fall
					// back to the default height of 30, the same as blank input.
					if(txtiheight.Text=="0" || txtiheight.Text=="00")
					{
						frmMain.siHeight = 30;
					}
					else
					{
						if(txtiheight.Text.Trim()!="")
						{
							frmMain.siHeight = Convert.ToInt32(txtiheight.Text);
						}
						else
						{
							frmMain.siHeight = 30;
						}
					}
					// Zero or blank width falls back to 40, matching the text that
					// rbideft_CheckedChanged writes into txtiwidth.
					if(txtiwidth.Text=="0" ||  txtiwidth.Text=="00")
					{
						frmMain.siWidth = 40;
					}
					else
					{
						if(txtiwidth.Text.Trim()!="")
						{
							frmMain.siWidth = Convert.ToInt32(txtiwidth.Text);
						}
						else
						{
							frmMain.siWidth = 40;
						}
					}
				}
				else
				{
					// In default mode the size comes from the default boxes. The position is then
					// computed from the chosen list items and that size.
					frmMain.rbiDefFlag = true;
					frmMain.rbiCustFlag = false;
					if(txtidefheight.Text=="0" || txtidefheight.Text=="00")
					{
						frmMain.siHeight = 30;
					}
					else
					{
						if(txtidefheight.Text.Trim()!="")
						{
							frmMain.siHeight = Convert.ToInt32(txtidefheight.Text);
						}
						else
						{
							frmMain.siHeight = 30;
						}
					}
					if(txtidefwidth.Text=="0" ||  txtidefwidth.Text=="00")
					{
						frmMain.siWidth = 40;
					}
					else
					{
						if(txtidefwidth.Text.Trim()!="")
						{
							frmMain.siWidth = Convert.ToInt32(txtidefwidth.Text);
						}
						else
						{
							frmMain.siWidth = 40;
						}
					}
					// SelectedItem is never null here, because FilllbFontName selects index 0 and
					// rbicust_CheckedChanged selects "Left"/"Top".
					if(cbixpos.SelectedItem.ToString() == "Left")
					{
						frmMain.siHPosition = 0;
					}
					else if(cbixpos.SelectedItem.ToString() == "Center")
					{
						// Integer division centres the image on 85. For example, width 40 gives 85
						// - 40/2 = 65, and an odd width 41 also gives 65.
						frmMain.siHPosition = 85 - frmMain.siWidth/2;
					}
					else
					{
						// The right edge is 170, so width 40 gives a left position of 130.
						frmMain.siHPosition = 170 - frmMain.siWidth;
					}
					if(cbiypos.SelectedItem.ToString() == "Bottom")
					{
						frmMain.siVPosition = 0;
					}
					else if(cbiypos.SelectedItem.ToString() == "Middle")
					{
						// Height 30 gives 135 - 15 = 120, which centres the image on 135.
						frmMain.siVPosition = 135 - frmMain.siHeight/2;
					}
					else
					{
						// "Top" puts the image's top edge at 270, so height 30 gives 240. This is
						// also the branch taken for any item other than "Bottom" or "Middle".
						frmMain.siVPosition = 270 - frmMain.siHeight;
					}
				}
				frmMain.stampFilePath= txtSFilePath.Text;
				// This check covers both the default and the custom size boxes, whichever mode is
				// active. The inactive pair normally holds 30/40 or 40/30, because each radio
				// handler refills the other pair. The messages only tell the user of the values
				// assigned above; Ok then goes on and saves the rest.
				if(txtidefheight.Text=="0" || txtidefheight.Text=="00"  || txtidefwidth.Text=="0" ||  txtidefwidth.Text=="00" || txtiheight.Text=="0" || txtiheight.Text=="00" || txtiwidth.Text=="0" ||  txtiwidth.Text=="00"
					|| txtidefheight.Text.Trim()=="" || txtidefwidth.Text.Trim()=="" || txtiheight.Text.Trim()==""  || txtiwidth.Text.Trim()=="")
				{
					MessageBox.Show("Blank or '0' values for image height/width considered as default values.","Word2PDF Converter",MessageBoxButtons.OK,MessageBoxIcon.Information);					
				}
				// In default mode rbideft_CheckedChanged has set both of these boxes to "0", so
				// this message can show only for blank custom entries.
				if(txtixpos.Text.Trim()=="" || txtiypos.Text.Trim()=="")
				{
					MessageBox.Show("Blank for X/Y positions considered as '0'.","Word2PDF Converter",MessageBoxButtons.OK,MessageBoxIcon.Information);					
				}
				
			}
			else
			{
				// Turning the image off also clears both mode flags. Path, size and position keep
				// their stored values.
				frmMain.sInsertFlag = false;
				frmMain.sFlag= false;
				frmMain.rbiDefFlag = false;
				frmMain.rbiCustFlag = false;
			}
			if(chbMdInsert.Checked==true)
			{
				// Metadata has no required field, so empty boxes are stored as empty strings.
				frmMain.mdFlag= true;
				frmMain.mdInsertFlag = true;
				frmMain.mdTitle = txtMTitle.Text;
				// txtMAuthor is read-only, so this is either the user name Load wrote or the
				// author restored from an earlier Ok.
				frmMain.mdAuthor = txtMAuthor.Text;
				frmMain.mdKeywords = txtMKeywords.Text;
				frmMain.mdSubject = txtMSubject.Text;
			}
			else
			{
				frmMain.mdInsertFlag = false;
				frmMain.mdFlag= false;
			}
			if(chbSignInsert.Checked==true)
			{
				// Both sign flags are set before the position, file and password checks, and they
				// stay set on an early return.
				frmMain.signFlag =true;	
				frmMain.signInsertFlag=true;

				if(cbosignposi.Text.Trim()!="")
				{
					// The list is a drop-down list, so Text is one of its five items and is empty
					// only when nothing is selected.
					PDFSigner.SignPosi = cbosignposi.Text;
				}
				else
				{
					PDFSigner.SignPosi = "Bottom-Left";
				}
				if(txtSignFilePath.Text.Trim()=="")
				{
					MessageBox.Show("please select a Signature File(.pfx)","Word2PDF Converter",MessageBoxButtons.OK,MessageBoxIcon.Information);
					txtSignFilePath.Focus();
					return;
				}
				// The certificate path is stored before the password check, so it is kept even
				// when that check returns.
				frmMain.signFilePath= txtSignFilePath.Text;
				if(txtpwd.Text.Trim()=="")
				{
					MessageBox.Show("Please Enter the password for the Selected File","Word2PDF Converter",MessageBoxButtons.OK,MessageBoxIcon.Information);
					txtpwd.Focus();
					return;
				}
				// The password is stored exactly as typed, spaces included; only the empty test
				// trims it.
				frmMain.password=txtpwd.Text;
				frmMain.reason=txtreason.Text;
				frmMain.location=txtlocation.Text;
				// SigVisible_CheckedChanged already tracks the box, so this line only makes the
				// stored value match the box at the moment Ok is pressed.
				if (SigVisible.Checked == true) frmMain.SignVisibility = true;
				else frmMain.SignVisibility = false;
			}
			else
			{
				frmMain.signInsertFlag =false;
				frmMain.signFlag= false;
			}

			// Setting this marks the shared settings as valid, so the next Load restores them
			// instead of showing first-open defaults.
			frmMain.reloadflag = true;
			this.Close();
		}
		#endregion
		#region frmWaterMarker Load and Settings controls
		/// <summary>
		/// Prepares the controls each time the form loads. Any exception, including one from
		/// FilllbFontName, is shown as a message, and the remaining steps are skipped, so the
		/// controls stay as far as they got.
		/// </summary>
		private void frmWaterMarker_Load(object sender, System.EventArgs e)
		{
			try
			{
				FilllbFontName();
				// The user name is written first. The restore branch replaces it only when
				// metadata was on at the last Ok.
				txtMAuthor.Text = Environment.UserName;  
				// reloadflag is set only by btnOk_Click. Until Ok has succeeded once, Load takes
				// the first-open branch below.
				if(frmMain.reloadflag == true)
				{
					if(frmMain.wmInsertFlag == true )
					{
						txtWatermark.Text = frmMain.StampStr;
						chbWmInsert.Checked =true;
						if(frmMain.wmOutLine == 1)
						{
							// When outline is off, the thickness box is disabled, though the
							// stored thickness is still written into it further down.
							chbWmOutline.Checked = true;
							lbloutlinethick.Enabled= true;
							txtoutlinethick.Enabled=true;
						}
						else
						{
							chbWmOutline.Checked = false;
							lbloutlinethick.Enabled= false;
							txtoutlinethick.Enabled=false;
						}

						// The stored name selects the matching entry in the font list that was
						// just filled.
						cboFontName.Text = frmMain.wmFontName;
						// A stored size of 0 is shown as an empty box.
						if(frmMain.wmFontSize == 0)
						{
							cboFontSize.Text = "";
						}
						else
						{
							cboFontSize.Text = frmMain.wmFontSize.ToString(); 
						}
						
						lblWmFontColor.BackColor = frmMain.wmFontColor;
						txtoutlinethick.Text = frmMain.wmoutlinethickness.ToString();
					}
					else
					{
						// The check box is already unticked in a freshly built form, so assigning
						// false raises no event, and the group is disabled directly instead.
						wmCtrlsDisabled();
						lblWmFontColor.BackColor = Color.LightGray;
						chbWmInsert.Checked = false;
						// Ticking the outline box runs its handler, which enables the thickness
						// controls. The next two lines must stay below it so they disable those
						// controls again.
						chbWmOutline.Checked=true;
						lbloutlinethick.Enabled=false;
						txtoutlinethick.Enabled=false;
					}
					if(frmMain.sInsertFlag == true )
					{
						chbSInsert.Checked = true;
						// The handler is called directly because assigning Checked raises
						// CheckedChanged only when the value actually changes.
						chbSInsert_CheckedChanged(sender,e);
						// This runs after chbSInsert_CheckedChanged has checked rbideft, so
						// checking rbicust here switches the boxes over to custom mode.
						if(frmMain.rbiCustFlag == true)
						{
							rbicust.Checked = true;
							txtixpos.Text= frmMain.siHPosition.ToString();
							txtiypos.Text= frmMain.siVPosition.ToString();
							txtiwidth.Text= frmMain.siWidth.ToString();
							txtiheight.Text= frmMain.siHeight.ToString();
						}
						else
						{
							rbideft.Checked = true;
							if(frmMain.siHPosition == 0)
							{
								cbixpos.SelectedItem = "Left";
							}
							else
							{
								// This reverses the "Center"/"Right" formulas in btnOk_Click by
								// adding half the width back. For example, with width 40, Center
								// was stored as 85 - 20 = 65, and 65 + 20 = 85 selects "Center".
								// Right was stored as 170 - 40 = 130, which gives 150 and falls to
								// "Right".
								if(frmMain.siHPosition + frmMain.siWidth/2 == 85)
								{
									cbixpos.SelectedItem = "Center";
								}
								else
									cbixpos.SelectedItem = "Right";
							}
							if(frmMain.siVPosition == 0)
							{
								cbiypos.SelectedItem = "Bottom";
							}
							else
							{
								// This is the vertical counterpart of the reversal above. For
								// example, with height 30, Middle was stored as 135 - 15 = 120,
								// and 120 + 15 = 135 selects "Middle". Top was stored as 270 - 30
								// = 240, which gives 255 and falls to "Top". Only a stored 0 maps
								// back to "Bottom".
								if(frmMain.siVPosition + frmMain.siHeight/2 == 135)
								{
									cbiypos.SelectedItem = "Middle";
								}
								else
									cbiypos.SelectedItem = "Top";
							}
							txtidefwidth.Text= frmMain.siWidth.ToString();
							txtidefheight.Text=  frmMain.siHeight.ToString();
						}
						// imgAngle came from angle.Value, so it lies within the spin box's Minimum
						// and Maximum.
						angle.Value=(decimal)frmMain.imgAngle;
						txtSFilePath.Text=frmMain.stampFilePath;
					}
					else
					{
						// sCtrlsDisabled also checks rbideft. Its handler sets frmMain.rbiDefFlag
						// and resets the custom boxes, even though the image section is off.
						sCtrlsDisabled();
						// 0 lies inside the spin range, so angle_ValueChanged leaves it unchanged.
						angle.Value= 0.0M;
						chbSInsert.Checked = false;
					}
					if(frmMain.mdInsertFlag == true )
					{
						// Ticking raises chbMetaData_CheckedChanged, which enables the fields
						// before they are filled.
						chbMdInsert.Checked =true;
						txtMTitle.Text = frmMain.mdTitle;
						txtMAuthor.Text = frmMain.mdAuthor;
						txtMKeywords.Text = frmMain.mdKeywords;
						txtMSubject.Text= frmMain.mdSubject;
					}
					else
					{
						mdCtrlsDisabled();
						chbMdInsert.Checked =false;
					}
					if(frmMain.signInsertFlag == true )
					{
						// The saved page is restored before the box is checked, because checking
						// it sets the page flags from the radio buttons.
						rbtnlp.Checked = PDFSigner.lpSignFlag;
						// Its handler then rewrites both PDFSigner page flags from the radio
						// buttons. The flags therefore match the checked button, whatever order
						// the radio handlers ran in.
						chbSignInsert.Checked =true;
						txtSignFilePath.Text = frmMain.signFilePath;
						// The saved password is written back into the masked box, so it shows as
						// asterisks.
						txtpwd.Text=  frmMain.password;
						txtreason.Text=  frmMain.reason;
						txtlocation.Text= frmMain.location;
						// An empty SignPosi falls back to "Bottom-Left", the same value
						// btnOk_Click uses.
						if (PDFSigner.SignPosi == "")
							cbosignposi.Text = "Bottom-Left";
						else
							cbosignposi.Text = PDFSigner.SignPosi;

						if (frmMain.SignVisibility == true)
							SigVisible.Checked = true;
						else
							SigVisible.Checked = false;
					}
					else
					{
						// The sign box starts unticked, so assigning false raises no event, and
						// the group is disabled by this direct call.
						signCtrlsDisabled();
						chbSignInsert.Checked = false;
					}
				}
				else
				{
					// On first open the master check boxes are enabled and every dependent control
					// group is disabled until its box is checked.
					chbWmInsert.Enabled =true;
					chbSInsert.Enabled =true;
					chbMdInsert.Enabled =true;
					lbloutlinethick.Enabled =true;
					txtoutlinethick.Enabled =true;
					// Ticking the outline box enables the thickness controls through its handler.
					// The wmCtrlsDisabled call that follows then disables them, leaving the box
					// ticked but the group off.
					chbWmOutline.Checked =true;
					wmCtrlsDisabled();
					sCtrlsDisabled();
					mdCtrlsDisabled();
					signCtrlsDisabled();
					lblWmFontColor.BackColor = Color.LightGray;
					// The spin box and thickness box are reset so that a first Ok with outline on
					// stores 0 for both.
					angle.Value= 0.0M;
					txtoutlinethick.Text = "0";
				}
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message,"Word2PDF Converter");					
			}
		}
		#endregion
		#region Watermark Check Enable & Disable Event and color change for watermark
		/// <summary>
		/// Ticking writes frmMain.wmInsertFlag at once. Unticking only disables the group and
		/// leaves the flag for btnOk_Click to clear.
		/// </summary>
		private void chbWmInsert_CheckedChanged(object sender, System.EventArgs e)
		{
			if (chbWmInsert.Checked == true)                
			{
				frmMain.wmInsertFlag = true;                
				txtWatermark.Enabled = true;
				chbWmOutline.Enabled = true;
			    lbloutlinethick.Enabled = true;
			    txtoutlinethick.Enabled = true;
				cboFontName.Enabled =true;
				cboFontSize.Enabled =true;
				btnFontColorChange.Enabled =true;
				lblwatermark.Enabled=true;
				lblFontColor.Enabled =true;
				lblFontName.Enabled =true;
				lblFontSize.Enabled =true;
			}
			else
			{
				//Disable
				wmCtrlsDisabled();
			}			
		}
		
		/// <summary>
		/// Only Enabled changes, so text, selection and colour are kept and reappear when the box
		/// is ticked again.
		/// </summary>
		private void wmCtrlsDisabled()
		{
			lblwatermark.Enabled = false;
			txtWatermark.Enabled = false;
			chbWmOutline.Enabled = false;
			lbloutlinethick.Enabled = false;
			txtoutlinethick.Enabled =false;
			lblFontColor.Enabled =false;
			lblFontName.Enabled =false;
			lblFontSize.Enabled = false;
			cboFontName.Enabled =false;
			cboFontSize.Enabled =false;			
			btnFontColorChange.Enabled =false;
		}
		/// <summary>
		/// Cancelling the colour dialog keeps the previous colour. btnOk_Click reads the colour
		/// from the label's BackColor.
		/// </summary>
		private void btnColorChange_Click(object sender, System.EventArgs e)
		{
			if(clrDialog.ShowDialog() == DialogResult.OK)            
				lblWmFontColor.BackColor=clrDialog.Color;                           
		}
		#endregion

		#region Signature Browse & Check/uncheck and over written
		/// <summary>
		/// Only the chosen path is recorded here. The file is not opened, and its password is not
		/// tested by this form.
		/// </summary>
		private void btnSignBrowse_Click(object sender, System.EventArgs e)
		{
			OpenFileDialog fileDialog = new OpenFileDialog(); 
			fileDialog.Filter="Certificate files *.pfx|*.pfx"; 
			fileDialog.Title="Select a file"; 
			if(fileDialog.ShowDialog() == DialogResult.OK)
				txtSignFilePath.Text = fileDialog.FileName;                    
		}
		#endregion

		#region Stamp check and Unchec
		/// <summary>
		/// Ticking writes frmMain.sInsertFlag at once and always starts in default mode, so custom
		/// values typed earlier are reset. When custom mode was saved, Load checks rbicust again
		/// after calling this.
		/// </summary>
		private void chbSInsert_CheckedChanged(object sender, System.EventArgs e)
		{			
			if (chbSInsert.Checked == true)
			{
				frmMain.sInsertFlag = true;
				txtSFilePath.Enabled = true;
				btnSBrowse.Enabled = true;
				// The angle box is enabled even before any image has been chosen.
				angle.Enabled = true;
				lblixpos.Enabled = true;
				lbliypos.Enabled = true;
				lbliwidth.Enabled = true;
				lbliheight.Enabled = true;
				// Checking rbideft raises rbideft_CheckedChanged, which resets the custom boxes to
				// 0/0/40/30.
				rbideft.Checked = true;
				cbixpos.Enabled = true;
				cbiypos.Enabled = true;
				txtidefheight.Enabled = true;
				txtidefwidth.Enabled = true;
				rbideft.Enabled = true;
				rbicust.Enabled = true;
				lblAddLogo.Enabled = true;
				lblSAngle.Enabled = true;			
			}
			else
			{
				//Disable
				sCtrlsDisabled();
			}
		}

		/// <summary>
		/// Runs when the button is checked and when it is cleared, but acts only when it is
		/// checked. It writes rbiCustFlag at once and leaves rbiDefFlag alone; btnOk_Click sets
		/// both.
		/// </summary>
		private void rbicust_CheckedChanged(object sender, System.EventArgs e)
		{
			if(rbicust.Checked == true)
			{
				frmMain.rbiCustFlag =true;
				// The two radio buttons clear each other explicitly as well as through their
				// group. The default pair is reset to 30/40 and "Left"/"Top".
				rbideft.Checked = false;
				txtixpos.Enabled = true;
				txtiypos.Enabled = true;
				txtiwidth.Enabled = true;
				txtiheight.Enabled= true;
				cbixpos.Enabled = false;
				cbiypos.Enabled = false;
				txtidefheight.Enabled = false;
				txtidefwidth.Enabled = false;
				cbixpos.SelectedItem = "Left";
				cbiypos.SelectedItem = "Top";
				txtidefheight.Text = "30";
				txtidefwidth.Text = "40";
			}
		}

		/// <summary>
		/// Runs when the button is checked and when it is cleared, but acts only when it is
		/// checked. It writes rbiDefFlag at once and leaves rbiCustFlag alone.
		/// </summary>
		private void rbideft_CheckedChanged(object sender, System.EventArgs e)
		{
			if(rbideft.Checked ==true)
			{
				frmMain.rbiDefFlag = true;
				// The custom fields are reset to X 0, Y 0, width 40 and height 30, which keeps the
				// btnOk_Click zero/blank check from firing on them.
				rbicust.Checked = false;
				txtixpos.Enabled = false;
				txtiypos.Enabled = false;
				txtiwidth.Enabled = false;
				txtiheight.Enabled= false;
				cbixpos.Enabled = true;
				cbiypos.Enabled = true;
				txtidefheight.Enabled = true;
				txtidefwidth.Enabled = true;
				txtixpos.Text = "0";
				txtiypos.Text = "0";
				txtiwidth.Text = "40";
				txtiheight.Text = "30";
			}
		}

		/// <summary>
		/// Disables the image group. The path, sizes and positions already in the boxes stay as
		/// they are.
		/// </summary>
		private void sCtrlsDisabled()
		{
			txtSFilePath.Enabled = false;
			btnSBrowse.Enabled = false;
			angle.Enabled = false;
			lblixpos.Enabled = false;
			lbliypos.Enabled = false;
			lbliwidth.Enabled = false;
			lbliheight.Enabled = false;
			txtixpos.Enabled = false;
			txtiypos.Enabled = false;
			txtiwidth.Enabled = false;
			txtiheight.Enabled= false;
			// Image mode returns to "Default" whenever the image section is disabled.
			rbideft.Checked = true;
			cbixpos.Enabled = false;
			cbiypos.Enabled = false;
			txtidefheight.Enabled = false;
			txtidefwidth.Enabled = false;
			rbicust.Enabled = false;
			rbideft.Enabled = false;
			lblSAngle.Enabled = false;
			lblAddLogo.Enabled = false;
		}
		#endregion

		#region MetaData Check Enable & Disable Event
		/// <summary>
		/// Ticking writes mdInsertFlag at once; unticking only disables the fields.
		/// </summary>
		private void chbMetaData_CheckedChanged(object sender, System.EventArgs e)
		{
			if (chbMdInsert.Checked == true)                
			{
				frmMain.mdInsertFlag = true;
				txtMTitle.Enabled = true;
				txtMAuthor.Enabled = true;
				txtMSubject.Enabled = true;
				txtMKeywords.Enabled = true;
				lblMdTitle.Enabled=true;
				lblMdAuthor.Enabled=true;
				lblMdSubject.Enabled=true;
				lblMdKeywords.Enabled=true;
			}
			else
			{
				//Disable
				
				mdCtrlsDisabled();
			}			
		}
		/// <summary>
		/// Labels and boxes are disabled together, and their text is kept.
		/// </summary>
		private void mdCtrlsDisabled()
		{
			txtMTitle.Enabled = false;
			txtMAuthor.Enabled = false;
			txtMSubject.Enabled = false;
			txtMKeywords.Enabled = false;
			lblMdTitle.Enabled=false;
			lblMdAuthor.Enabled=false;
			lblMdSubject.Enabled=false;
			lblMdKeywords.Enabled=false;
			
		}
		#endregion

		#region Signature Check and Uncheck
		/// <summary>
		/// Ticking writes signInsertFlag at once and enables the group; unticking only disables it.
		/// </summary>
		private void chbSignInsert_CheckedChanged(object sender, System.EventArgs e)
		{
			if (chbSignInsert.Checked == true)
			{
				frmMain.signInsertFlag = true;
				// The page flags follow the radio buttons, so a Last Page choice survives
				// unticking and reticking the box.
				PDFSigner.fpSignFlag = rbtnfp.Checked; 
				PDFSigner.lpSignFlag = rbtnlp.Checked;
				txtSignFilePath.Enabled=true;
				lblpwd.Enabled=true;
				txtpwd.Enabled=true;
				rbtnfp.Enabled=true;
				rbtnlp.Enabled=true;
				lblreason.Enabled=true;
				txtreason.Enabled=true;
				lbllocation.Enabled=true;
				txtlocation.Enabled=true;
				SigVisible.Enabled=true;
				btnSignBrowse.Enabled=true;
				lblSignAddLogo.Enabled=true;
				lblsign.Enabled=true;
				lblSignposi.Enabled = true;
				cbosignposi.Enabled=true;
			}
			else
			{
				//Disable
				signCtrlsDisabled();
			}
		}
		/// <summary>
		/// Disabling leaves the typed path and password, and the radio and visibility choices, in
		/// place.
		/// </summary>
		private void signCtrlsDisabled()
		{
			txtSignFilePath.Enabled = false;
			txtpwd.Enabled = false;
			lblsign.Enabled = false;
			rbtnfp.Enabled  = false;
			rbtnlp.Enabled  = false;
			lblpwd.Enabled = false;
			lblreason.Enabled = false;
			txtreason.Enabled = false;
			lbllocation.Enabled = false;
			txtlocation.Enabled = false;
			SigVisible.Enabled = false;
			btnSignBrowse.Enabled = false;
			lblSignAddLogo.Enabled = false;
			lblsign.Enabled = false;
			lblSignposi.Enabled = false;
			cbosignposi.Enabled = false;
		}
		#endregion

		#region WaterMarker Out Line Check
		/// <summary>
		/// Only toggles the thickness controls. btnOk_Click reads the outline setting itself from
		/// the box.
		/// </summary>
		private void chbWmOutline_CheckedChanged(object sender, System.EventArgs e)
		{
			if (chbWmOutline.Checked == true)
			{
				lbloutlinethick.Enabled= true;
				txtoutlinethick.Enabled=true;
			}
			else
			{
				lbloutlinethick.Enabled= false;
				txtoutlinethick.Enabled=false;
			}
		}
		#endregion		

		#region The Rotation Angle of Image
		/// <summary>
		/// For example, at 359 the up arrow gives 360, which becomes 0, and at 0 the down arrow
		/// gives -1, which becomes 359.
		/// </summary>
		private void angle_ValueChanged(object sender, System.EventArgs e)
		{
			// The spin box allows -1 to 360, so one step below 0 or above 359.9 wraps around.
			// Setting Value here raises ValueChanged again, but the new value is in range, so the
			// second call changes nothing.
			if (angle.Value > 359.9M)
			{
				angle.Value = 0;
			} 
			else if (angle.Value <0.0M)
			{
				angle.Value =359;
			}
		}
		#endregion		
		
		#region Sign Under lock Check True/False
		/// <summary>
		/// Writes SignVisibility as soon as the box changes, so the value changes even if the
		/// dialog is then cancelled.
		/// </summary>
		private void SigVisible_CheckedChanged(object sender, System.EventArgs e)
		{
			if (SigVisible.Checked == true)
				frmMain.SignVisibility = true;
			else
				frmMain.SignVisibility = false;
		}

		/// <summary>
		/// CheckedChanged also fires when a button becomes unchecked. The last handler to run
		/// decides the flags, so a button being cleared can overwrite the flags set by the button
		/// being checked.
		/// </summary>
		private void rbtnfp_CheckedChanged(object sender, System.EventArgs e)
		{
			PDFSigner.fpSignFlag = true;
			PDFSigner.lpSignFlag = false;
		}

		private void rbtnlp_CheckedChanged(object sender, System.EventArgs e)
		{
			PDFSigner.fpSignFlag = false;
			PDFSigner.lpSignFlag = true;
		}
		#endregion
		#region Number Event
		/// <summary>
		/// Setting Handled keeps the character out of the box. Backspace, character 8, is let
		/// through so that digits can still be deleted.
		/// </summary>
		private void txtoutlinethick_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Char.IsNumber accepts any Unicode numeric character, not only ASCII digits.
			if(!(Char.IsNumber (e.KeyChar) || e.KeyChar == (char)Keys.Back))
				e.Handled = true;	
		}

		/// <summary>
		/// Same digits-and-backspace filter, here for the default-mode height box.
		/// </summary>
		private void txtidefheight_KeyPress(object sender, KeyPressEventArgs e)
		{
			if(!(Char.IsNumber (e.KeyChar) || e.KeyChar == (char)Keys.Back))
				e.Handled = true;	
		}

		/// <summary>
		/// Same filter for the default-mode width box.
		/// </summary>
		private void txtidefwidth_KeyPress(object sender, KeyPressEventArgs e)
		{
			if(!(Char.IsNumber (e.KeyChar) || e.KeyChar == (char)Keys.Back))
				e.Handled = true;	
		}
		/// <summary>
		/// Same filter for the custom X position box.
		/// </summary>
		private void txtixpos_KeyPress(object sender, KeyPressEventArgs e)
		{
			if(!(Char.IsNumber (e.KeyChar) || e.KeyChar == (char)Keys.Back))
				e.Handled = true;	
		}

		/// <summary>
		/// Same filter for the custom Y position box.
		/// </summary>
		private void txtiypos_KeyPress(object sender, KeyPressEventArgs e)
		{
			if(!(Char.IsNumber (e.KeyChar) || e.KeyChar == (char)Keys.Back))
				e.Handled = true;	
		}

		/// <summary>
		/// Same filter for the custom height box.
		/// </summary>
		private void txtiheight_KeyPress(object sender, KeyPressEventArgs e)
		{
			if(!(Char.IsNumber (e.KeyChar) || e.KeyChar == (char)Keys.Back))
				e.Handled = true;	
		}

		/// <summary>
		/// Same filter for the custom width box.
		/// </summary>
		private void txtiwidth_KeyPress(object sender, KeyPressEventArgs e)
		{
			if(!(Char.IsNumber (e.KeyChar) || e.KeyChar == (char)Keys.Back))
				e.Handled = true;	
		}
		#endregion
	}
}
