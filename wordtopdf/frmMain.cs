/*
 * Converts a Word file to PDF by driving PDFCreator as a COM object, then rewrites that PDF in
 * place with iTextSharp. btnConvert_Click runs three steps in a fixed order: PrintToPdf waits for
 * PDFCreator's ready or error event, ApplySettings adds the watermark, image and metadata, and
 * PDFSigner.Sign runs last when signing is on. The public static fields are the shared state: the
 * settings dialog writes them, and both this form and PDFSigner read them. Each step opens the
 * file the previous step wrote and overwrites it under the same name.
 */
using System;
using System.IO;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using Microsoft.VisualBasic;
using PDFCreator;
using iTextSharpSign;

using itextDll = iTextSharp.text.pdf;
using itextCol = iTextSharp.text;

namespace wordtopdf
{
	/// <summary>
	/// The converter's main window. It prints the chosen Word file to a PDF through PDFCreator,
	/// then applies the settings that frmWaterMarker stores in the static members below.
	/// </summary>
	public class frmMain : System.Windows.Forms.Form
	{
		#region Initialization
		private System.Windows.Forms.Label lblWordFile;
		private System.Windows.Forms.TextBox txtWordFile;
		private System.Windows.Forms.Button btnBrowse;
		private System.Windows.Forms.Label lblOutputFolder;
		private System.Windows.Forms.TextBox txtOutputFolder;
		private System.Windows.Forms.Button btnOutputBrowse;
		private System.Windows.Forms.Button btnSettings;
		private System.Windows.Forms.Button btnConvert;
		private System.Windows.Forms.OpenFileDialog openFile = new OpenFileDialog();
		private System.Windows.Forms.FolderBrowserDialog folderBrowser = new FolderBrowserDialog();
		private System.ComponentModel.Container components = null;

		// Set by the PDFCreator events while a conversion waits for them.
		private bool readyState;
		/// <summary>
		/// Both flags are reset to false at the start of each PrintToPdf, so an event left over
		/// from an earlier conversion cannot end the next wait.
		/// </summary>
		private bool errorState;
		#endregion

		#region Settings written by frmWaterMarker
		public static bool wmFlag;
		public static bool wmInsertFlag;
		public static string StampStr = "";
		/// <summary>
		/// When wmOutLine is 1, only the outline is drawn, with a pen wmoutlinethickness points
		/// wide. Any other value fills the text. The thickness also sets the margin around the
		/// watermark picture.
		/// </summary>
		public static int wmOutLine;
		public static int wmoutlinethickness;
		public static string wmFontName = "";
		public static int wmFontSize;
		public static Color wmFontColor = Color.LightGray;

		public static bool sFlag;
		public static bool sInsertFlag;
		public static string stampFilePath = "";
		/// <summary>
		/// Degrees, passed to the image's RotationDegrees.
		/// </summary>
		public static float imgAngle;
		public static bool rbiCustFlag;
		public static bool rbiDefFlag;
		/// <summary>
		/// All four values are millimetres, converted to points in ApplySettings and StampImage.
		/// </summary>
		public static int siHPosition;
		public static int siVPosition;
		public static int siHeight;
		public static int siWidth;

		public static bool mdFlag;
		public static bool mdInsertFlag;
		public static string mdTitle = "";
		public static string mdAuthor = "";
		public static string mdKeywords = "";
		public static string mdSubject = "";

		/// <summary>
		/// signFlag is read in btnConvert_Click. The signing fields below are read by
		/// PDFSigner.Sign.
		/// </summary>
		public static bool signFlag;
		public static bool signInsertFlag;
		public static string signFilePath = "";
		public static string password = "";
		public static string reason = "";
		public static string location = "";
		public static bool SignVisibility;

		public static bool reloadflag;
		#endregion

		#region Constructor
		public frmMain()
		{
			InitializeComponent();
		}
		#endregion

		#region Dispose Methods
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
		#endregion

		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
            this.lblWordFile = new System.Windows.Forms.Label();
            this.txtWordFile = new System.Windows.Forms.TextBox();
            this.btnBrowse = new System.Windows.Forms.Button();
            this.lblOutputFolder = new System.Windows.Forms.Label();
            this.txtOutputFolder = new System.Windows.Forms.TextBox();
            this.btnOutputBrowse = new System.Windows.Forms.Button();
            this.btnSettings = new System.Windows.Forms.Button();
            this.btnConvert = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lblWordFile
            // 
            this.lblWordFile.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblWordFile.Location = new System.Drawing.Point(12, 22);
            this.lblWordFile.Name = "lblWordFile";
            this.lblWordFile.Size = new System.Drawing.Size(86, 16);
            this.lblWordFile.TabIndex = 0;
            this.lblWordFile.Text = "Word File :";
            // 
            // txtWordFile
            // 
            this.txtWordFile.BackColor = System.Drawing.Color.White;
            this.txtWordFile.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtWordFile.Location = new System.Drawing.Point(100, 20);
            this.txtWordFile.Name = "txtWordFile";
            this.txtWordFile.ReadOnly = true;
            this.txtWordFile.Size = new System.Drawing.Size(270, 20);
            this.txtWordFile.TabIndex = 1;
            // 
            // btnBrowse
            // 
            this.btnBrowse.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnBrowse.Location = new System.Drawing.Point(378, 19);
            this.btnBrowse.Name = "btnBrowse";
            this.btnBrowse.Size = new System.Drawing.Size(70, 22);
            this.btnBrowse.TabIndex = 2;
            this.btnBrowse.Text = "Browse...";
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            // 
            // lblOutputFolder
            // 
            this.lblOutputFolder.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOutputFolder.Location = new System.Drawing.Point(12, 58);
            this.lblOutputFolder.Name = "lblOutputFolder";
            this.lblOutputFolder.Size = new System.Drawing.Size(86, 16);
            this.lblOutputFolder.TabIndex = 3;
            this.lblOutputFolder.Text = "Output Folder :";
            // 
            // txtOutputFolder
            // 
            this.txtOutputFolder.BackColor = System.Drawing.Color.White;
            this.txtOutputFolder.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtOutputFolder.Location = new System.Drawing.Point(100, 56);
            this.txtOutputFolder.Name = "txtOutputFolder";
            this.txtOutputFolder.ReadOnly = true;
            this.txtOutputFolder.Size = new System.Drawing.Size(270, 20);
            this.txtOutputFolder.TabIndex = 4;
            // 
            // btnOutputBrowse
            // 
            this.btnOutputBrowse.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnOutputBrowse.Location = new System.Drawing.Point(378, 55);
            this.btnOutputBrowse.Name = "btnOutputBrowse";
            this.btnOutputBrowse.Size = new System.Drawing.Size(70, 22);
            this.btnOutputBrowse.TabIndex = 5;
            this.btnOutputBrowse.Text = "Browse...";
            this.btnOutputBrowse.Click += new System.EventHandler(this.btnOutputBrowse_Click);
            // 
            // btnSettings
            // 
            this.btnSettings.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSettings.Location = new System.Drawing.Point(100, 100);
            this.btnSettings.Name = "btnSettings";
            this.btnSettings.Size = new System.Drawing.Size(110, 24);
            this.btnSettings.TabIndex = 6;
            this.btnSettings.Text = "Settings...";
            this.btnSettings.Click += new System.EventHandler(this.btnSettings_Click);
            // 
            // btnConvert
            // 
            this.btnConvert.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnConvert.Location = new System.Drawing.Point(338, 100);
            this.btnConvert.Name = "btnConvert";
            this.btnConvert.Size = new System.Drawing.Size(110, 24);
            this.btnConvert.TabIndex = 7;
            this.btnConvert.Text = "Convert";
            this.btnConvert.Click += new System.EventHandler(this.btnConvert_Click);
            // 
            // frmMain
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(464, 142);
            this.Controls.Add(this.lblWordFile);
            this.Controls.Add(this.txtWordFile);
            this.Controls.Add(this.btnBrowse);
            this.Controls.Add(this.lblOutputFolder);
            this.Controls.Add(this.txtOutputFolder);
            this.Controls.Add(this.btnOutputBrowse);
            this.Controls.Add(this.btnSettings);
            this.Controls.Add(this.btnConvert);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "frmMain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Word2PDF Converter";
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion

		#region Browse Button Click Events
		private void btnBrowse_Click(object sender, System.EventArgs e)
		{
			// Only .docx files are offered.
			openFile.Filter="Word Documents (*.docx)|*.docx";
			if (openFile.ShowDialog() == System.Windows.Forms.DialogResult.OK)
				txtWordFile.Text = openFile.FileName;
		}

		private void btnOutputBrowse_Click(object sender, System.EventArgs e)
		{
			if (folderBrowser.ShowDialog() == System.Windows.Forms.DialogResult.OK)
				txtOutputFolder.Text = folderBrowser.SelectedPath;
		}
		#endregion

		#region Settings Click Event
		private void btnSettings_Click(object sender, System.EventArgs e)
		{
			using (frmWaterMarker settings = new frmWaterMarker())
			{
				settings.ShowDialog(this);
			}
		}
		#endregion

		#region Convert Click Event
		private void btnConvert_Click(object sender, System.EventArgs e)
		{
			// Only blank text is rejected. Whether the file exists is left to PDFCreator's
			// cIsPrintable.
			if(txtWordFile.Text.Trim()=="")
			{
				MessageBox.Show("Please select a Word file","Word2PDF Converter",MessageBoxButtons.OK,MessageBoxIcon.Information);
				return;
			}
			if(txtOutputFolder.Text.Trim()=="")
			{
				MessageBox.Show("Please select an output folder","Word2PDF Converter",MessageBoxButtons.OK,MessageBoxIcon.Information);
				return;
			}
			// The finally block restores the cursor on every path, including the early returns
			// inside try.
			this.Cursor = Cursors.WaitCursor;
			try
			{
				string pdfFile = PrintToPdf(txtWordFile.Text, txtOutputFolder.Text);
				// A null result means PrintToPdf has already shown its own message.
				if(pdfFile == null)
					return;
				ApplySettings(pdfFile);
				// Signing follows ApplySettings, so the signature covers the file as it was last
				// written.
				if(signFlag == true)
				{
					try
					{
						PDFSigner.Sign(pdfFile);
					}
					catch(Exception ex)
					{
						// A failed signing shows its own message and skips the success message.
						MessageBox.Show("The PDF was not signed: " + ex.Message,"Word2PDF Converter",MessageBoxButtons.OK,MessageBoxIcon.Information);
						return;
					}
				}
				MessageBox.Show("The PDF is saved as " + pdfFile,"Word2PDF Converter",MessageBoxButtons.OK,MessageBoxIcon.Information);
			}
			catch(Exception ex)
			{
				// Catches anything else, for example CreateObject failing when PDFCreator is not
				// registered, or an unreadable image file.
				MessageBox.Show(ex.Message,"Word2PDF Converter");
			}
			finally
			{
				this.Cursor = Cursors.Default;
			}
		}
		#endregion

		#region Print through PDFCreator
		/// <summary>
		/// Prints the Word file to outputFolder with PDFCreator's autosave and returns the PDF's
		/// path, or null when PDFCreator can't print it or reports an error.
		/// </summary>
		private string PrintToPdf(string wordFile, string outputFolder)
		{
			// This name becomes AutosaveFilename, and the returned path assumes PDFCreator used
			// it. For example, C:\docs\Report.docx yields outputFolder\Report.pdf.
			string docName = Path.GetFileNameWithoutExtension(wordFile);
			readyState = false;
			errorState = false;
			_clsPDFCreator pdfCreator = (_clsPDFCreator)Interaction.CreateObject("PDFCreator.clsPDFCreator");
			__clsPDFCreator_EventProvider pdfEvents = new __clsPDFCreator_EventProvider(pdfCreator);
			try
			{
				// The handlers are attached before cPrintFile, so an event raised early is not
				// lost.
				pdfEvents.add_eReady(new __clsPDFCreator_eReadyEventHandler(this.pdfCreator_eReady));
				pdfEvents.add_eError(new __clsPDFCreator_eErrorEventHandler(this.pdfCreator_eError));
				pdfCreator.cStart("/NoProcessingAtStartup", false);
				pdfCreator.set_cOption("UseAutosave", 1);
				pdfCreator.set_cOption("UseAutosaveDirectory", 1);
				pdfCreator.set_cOption("AutosaveDirectory", outputFolder);
				pdfCreator.set_cOption("AutosaveFilename", docName);
				// 0 is PDF.
				pdfCreator.set_cOption("AutosaveFormat", 0);
				pdfCreator.cClearCache();
				if(pdfCreator.cIsPrintable(wordFile) == false)
				{
					MessageBox.Show("PDFCreator can't print " + wordFile,"Word2PDF Converter",MessageBoxButtons.OK,MessageBoxIcon.Information);
					return null;
				}
				pdfCreator.cPrintFile(wordFile);
				// PDFCreator answers with eReady or eError; the wait gives up after a minute.
				DateTime timeOut = DateTime.Now.AddMinutes(1);
				// The wait stops on ready, error or timeout. Application.DoEvents lets the COM
				// events reach the handlers on this UI thread, and Sleep keeps the loop from
				// spinning. On an error or a timeout readyState stays false, so both cases reach
				// the message below.
				while(readyState == false && errorState == false && DateTime.Now < timeOut)
				{
					Application.DoEvents();
					Thread.Sleep(100);
				}
				if(readyState == false)
				{
					MessageBox.Show("PDFCreator could not convert " + wordFile,"Word2PDF Converter",MessageBoxButtons.OK,MessageBoxIcon.Information);
					return null;
				}
			}
			finally
			{
				// The finally block also runs on the return-null paths, so the handlers are always
				// detached and PDFCreator is always closed.
				pdfEvents.Dispose();
				pdfCreator.cClose();
			}
			return Path.Combine(outputFolder, docName + ".pdf");
		}

		private void pdfCreator_eReady()
		{
			readyState = true;
		}

		private void pdfCreator_eError()
		{
			errorState = true;
		}
		#endregion

		#region Watermark, Image and Metadata
		/// <summary>
		/// Draws the watermark over every page and the image behind it, and writes the metadata,
		/// each when its Ok flag is set.
		/// </summary>
		private void ApplySettings(string pdfFile)
		{
			// When none of the three options is on, the file is left untouched.
			if(wmFlag == false && sFlag == false && mdFlag == false)
				return;
			// Each image is built once, before the page loop, and the same object is placed on
			// every page.
			itextCol.Image wmImage = null;
			itextCol.Image stampImage = null;
			if(wmFlag == true)
				wmImage = WaterMarkImage();
			if(sFlag == true)
				stampImage = StampImage();
			// The whole file is read into memory first, so the same path can be reopened with
			// FileMode.Create for the output.
			itextDll.PdfReader reader = new itextDll.PdfReader(File.ReadAllBytes(pdfFile));
			using(FileStream output = new FileStream(pdfFile, FileMode.Create))
			{
				itextDll.PdfStamper stamper = new itextDll.PdfStamper(reader, output);
				for(int page = 1; page <= reader.NumberOfPages; page++)
				{
					itextCol.Rectangle pageSize = reader.GetPageSize(page);
					if(wmImage != null)
					{
						// A watermark wider than the page is shrunk to fit it.
						if(wmImage.ScaledWidth > pageSize.Width)
							wmImage.ScaleToFit(pageSize.Width, pageSize.Height);
						// ScaleToFit changes the shared image. After one wide page, the smaller
						// size stays for all later pages. Centring example: on a 595×842 page with
						// a 300×100 image, x = 147.5 and y = 371.
						wmImage.SetAbsolutePosition(pageSize.Left + (pageSize.Width - wmImage.ScaledWidth) / 2, pageSize.Bottom + (pageSize.Height - wmImage.ScaledHeight) / 2);
						stamper.GetOverContent(page).AddImage(wmImage);
					}
					if(stampImage != null)
					{
						// Positions and sizes are in millimetres from the page's lower-left corner.
						stampImage.SetAbsolutePosition(pageSize.Left + itextCol.Utilities.MillimetersToPoints(siHPosition), pageSize.Bottom + itextCol.Utilities.MillimetersToPoints(siVPosition));
						// The image goes on the under-content layer, so the page's own text is
						// drawn over it.
						stamper.GetUnderContent(page).AddImage(stampImage);
					}
				}
				// All four entries are written, even when they are empty strings.
				if(mdFlag == true)
				{
					stamper.AddTitle(mdTitle);
					stamper.AddAuthor(mdAuthor);
					stamper.AddSubject(mdSubject);
					stamper.AddKeywords(mdKeywords);
				}
				// Close writes the finished PDF into output before the using block disposes the
				// stream.
				stamper.Close();
			}
		}

		/// <summary>
		/// The watermark text in its font, size and colour, or only its outline, on a transparent
		/// picture.
		/// </summary>
		private itextCol.Image WaterMarkImage()
		{
			// The text is drawn at four pixels a point, so it stays sharp when the page is zoomed.
			const float scale = 4;
			// The GDI font supplies only its FontFamily. The size is applied through AddString's
			// emSize, multiplied by scale. For example, size 20 is drawn 80 units high and later
			// shrunk back to about 20 points.
			using(Font font = new Font(wmFontName, wmFontSize))
			using(GraphicsPath path = new GraphicsPath())
			{
				path.AddString(StampStr, font.FontFamily, (int)FontStyle.Regular, wmFontSize * scale, new Point(0, 0), StringFormat.GenericTypographic);
				RectangleF bounds = path.GetBounds();
				// The margin keeps a thick outline from being clipped. For example, thickness 2
				// gives (2+1)×4 = 12 pixels on each side.
				float margin = (wmoutlinethickness + 1) * scale;
				using(Bitmap bitmap = new Bitmap((int)(bounds.Width + 2 * margin), (int)(bounds.Height + 2 * margin), PixelFormat.Format32bppArgb))
				{
					using(Graphics graphics = Graphics.FromImage(bitmap))
					{
						graphics.SmoothingMode = SmoothingMode.AntiAlias;
						// The path's bounds usually start away from (0,0). This shift puts their
						// top-left corner at (margin, margin).
						graphics.TranslateTransform(margin - bounds.X, margin - bounds.Y);
						if(wmOutLine == 1)
						{
							using(Pen outline = new Pen(wmFontColor, wmoutlinethickness * scale))
								graphics.DrawPath(outline, path);
						}
						else
						{
							using(SolidBrush brush = new SolidBrush(wmFontColor))
								graphics.FillPath(brush, path);
						}
					}
					itextCol.Image image = PngImage(bitmap);
					// The image is shrunk by the same factor it was drawn at. For example, a
					// 400×120 pixel bitmap becomes 100×30 points.
					image.ScaleAbsolute(bitmap.Width / scale, bitmap.Height / scale);
					return image;
				}
			}
		}

		/// <summary>
		/// The picture at stampFilePath, siWidth by siHeight millimetres and turned by imgAngle.
		/// </summary>
		private itextCol.Image StampImage()
		{
			// The using block disposes the picture once its PNG bytes are copied. The image
			// returned by PngImage does not depend on it.
			using(Image picture = Image.FromFile(stampFilePath))
			{
				itextCol.Image image = PngImage(picture);
				// For example, a siWidth of 50 mm becomes about 141.7 points.
				image.ScaleAbsolute(itextCol.Utilities.MillimetersToPoints(siWidth), itextCol.Utilities.MillimetersToPoints(siHeight));
				image.RotationDegrees = imgAngle;
				return image;
			}
		}

		/// <summary>
		/// Re-encodes any GDI image as PNG bytes, which keeps transparency. ToArray copies the
		/// bytes before the stream is disposed.
		/// </summary>
		private static itextCol.Image PngImage(Image picture)
		{
			using(MemoryStream png = new MemoryStream())
			{
				picture.Save(png, ImageFormat.Png);
				return itextCol.Image.GetInstance(png.ToArray());
			}
		}
		#endregion
	}
}
