using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Text;
using System.Windows.Forms;
using Xunit;
using itextDll = iTextSharp.text.pdf;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace wordtopdf.Tests
{
	/// <summary>
	/// Opens the main window as the program does and answers what it shows modally: every
	/// message box is closed and its text kept in Messages; the settings dialog goes to the
	/// test's own action.
	/// </summary>
	public abstract class ConverterTest : IDisposable
	{
		protected readonly frmMain main = new frmMain();
		protected readonly List<string> Messages = new List<string>();
		protected readonly string folder = Path.Combine(Path.GetTempPath(), "wordtopdf-" + Guid.NewGuid().ToString("N"));
		private readonly System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer();
		private readonly HashSet<Form> answered = new HashSet<Form>();
		private Action<Form> onDialog;
		private FileDialog fileDialog;
		private string fileName;

		protected ConverterTest()
		{
			Directory.CreateDirectory(folder);
			frmMain.reloadflag = frmMain.wmFlag = frmMain.wmInsertFlag = frmMain.sFlag = frmMain.sInsertFlag = false;
			frmMain.mdFlag = frmMain.mdInsertFlag = frmMain.signFlag = frmMain.signInsertFlag = false;
			timer.Interval = 50;
			timer.Tick += this.Answer;
			timer.Start();
			main.Show();
		}

		public void Dispose()
		{
			timer.Dispose();
			main.Close();
			Directory.Delete(folder, true);
		}

		private void Answer(object sender, EventArgs e)
		{
			foreach (Form form in Application.OpenForms.Cast<Form>().ToArray())
			{
				if (form.GetType().Name == "MessageBoxForm")
				{
					Messages.Add((string)form.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form));
					form.Close();
				}
				else if (form is frmWaterMarker && form.Visible && answered.Add(form))
				{
					onDialog(form);
				}
				else if (fileDialog != null && form.GetType().Name == "DialogForm" && form.Visible)
				{
					// Mono's file dialog: the name goes into its file name box and Open is pressed.
					FileDialog files = fileDialog;
					fileDialog = null;
					((ComboBox)typeof(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(files)).Text = fileName;
					((Button)typeof(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(files)).PerformClick();
				}
			}
		}

		protected static T Find<T>(Control parent, string name) where T : Control
		{
			return (T)parent.Controls.Find(name, true).Single();
		}

		/// <summary>
		/// Presses the form's button that shows the file dialog in its field, and opens name there.
		/// </summary>
		protected void Open(Form form, string field, string button, string name)
		{
			fileDialog = (FileDialog)form.GetType().GetField(field, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
			fileName = name;
			Find<Button>(form, button).PerformClick();
		}

		/// <summary>
		/// Opens the settings dialog with the main window's button, lets fill set its controls and
		/// presses Ok. Returns false when Ok answered with a message; a dialog that Ok left open is
		/// then cancelled.
		/// </summary>
		protected bool Settings(Action<Form> fill)
		{
			bool accepted = false;
			Exception failure = null;
			// The dialog is answered once the timer's tick is over, so the next tick can close
			// the message boxes that its Ok shows.
			onDialog = dialog => dialog.BeginInvoke((MethodInvoker)delegate
			{
				try
				{
					fill(dialog);
					// The test's own action cancelled the dialog.
					if (dialog.DialogResult == DialogResult.Cancel)
						return;
					int shown = Messages.Count;
					Find<Button>(dialog, "btnOk").PerformClick();
					accepted = Messages.Count == shown;
				}
				catch (Exception ex)
				{
					failure = ex;
				}
				if (!accepted)
					dialog.Close();
			});
			Find<Button>(main, "btnSettings").PerformClick();
			if (failure != null)
				ExceptionDispatchInfo.Capture(failure).Throw();
			return accepted;
		}

		/// <summary>
		/// Stores an image setting with a default position.
		/// </summary>
		protected bool Image(string picture, string x, string y)
		{
			return Settings(dialog =>
			{
				Find<CheckBox>(dialog, "chbSInsert").Checked = true;
				Find<TextBox>(dialog, "txtSFilePath").Text = picture;
				Find<ComboBox>(dialog, "cbixpos").SelectedItem = x;
				Find<ComboBox>(dialog, "cbiypos").SelectedItem = y;
			});
		}

		/// <summary>
		/// Converts wordFile with the main window's Convert button and returns the PDF's path.
		/// </summary>
		protected string Convert(string wordFile)
		{
			Find<TextBox>(main, "txtWordFile").Text = wordFile;
			Find<TextBox>(main, "txtOutputFolder").Text = folder;
			Find<Button>(main, "btnConvert").PerformClick();
			return Path.Combine(folder, Path.GetFileNameWithoutExtension(wordFile) + ".pdf");
		}

		/// <summary>
		/// A .docx whose body holds one paragraph for each text.
		/// </summary>
		protected string Docx(string name, params string[] paragraphs)
		{
			string path = Path.Combine(folder, name + ".docx");
			using (ZipArchive archive = ZipFile.Open(path, ZipArchiveMode.Create))
			using (StreamWriter writer = new StreamWriter(archive.CreateEntry("word/document.xml").Open()))
			{
				writer.Write("<w:document xmlns:w=\"http://schemas.openxmlformats.org/wordprocessingml/2006/main\"><w:body>");
				foreach (string paragraph in paragraphs)
					writer.Write("<w:p><w:r><w:t>" + paragraph + "</w:t></w:r></w:p>");
				writer.Write("</w:body></w:document>");
			}
			return path;
		}

		protected string Picture()
		{
			string path = Path.Combine(folder, "logo.png");
			using (Bitmap bitmap = new Bitmap(40, 30))
			{
				using (Graphics graphics = Graphics.FromImage(bitmap))
					graphics.Clear(Color.Blue);
				bitmap.Save(path, ImageFormat.Png);
			}
			return path;
		}

		/// <summary>
		/// The page's content as the PDF holds it: what is under the document's text comes before
		/// it, what is over it after.
		/// </summary>
		protected static string Content(itextDll.PdfReader reader, int page)
		{
			return Encoding.ASCII.GetString(reader.GetPageContent(page));
		}
	}
}
