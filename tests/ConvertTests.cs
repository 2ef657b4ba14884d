/*
 * Checks that the program starts its main window, that Convert writes the Word file's text into a
 * PDF in the output folder, and which message each failed conversion shows.
 */
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;
using itextDll = iTextSharp.text.pdf;

namespace wordtopdf.Tests
{
	public class ConvertTests : ConverterTest
	{
		[Fact]
		public void Start_OpensTheMainWindow()
		{
			frmMain shown = null;
			System.EventHandler idle = null;
			idle = (sender, e) =>
			{
				// The fixture's own window is skipped. The handler unhooks itself before closing
				// the window the entry point opened, so it closes that window once.
				shown = Application.OpenForms.OfType<frmMain>().FirstOrDefault(form => form != main);
				if (shown != null)
				{
					Application.Idle -= idle;
					shown.Close();
				}
			};
			Application.Idle += idle;
			typeof(frmMain).Assembly.EntryPoint.Invoke(null, null);
			Assert.NotNull(shown);
		}

		[Fact]
		public void Convert_PrintsTheWordFileToPdfInTheOutputFolder()
		{
			string pdf = Convert(Docx("report", "Quarterly Report", "Sales went up."));

			Assert.Equal(new[] { "The PDF is saved as " + pdf }, Messages);
			itextDll.PdfReader reader = new itextDll.PdfReader(pdf);
			string content = Content(reader, 1);
			Assert.Contains("Quarterly Report", content);
			Assert.Contains("Sales went up.", content);
			// With no settings stored, nothing is drawn or written besides the document.
			Assert.DoesNotContain(" Do", content);
			Assert.False(reader.Info.ContainsKey("Title"));
			Assert.Empty(reader.AcroFields.GetSignatureNames());
		}

		[Fact]
		public void Convert_ReportsWhatItCannotConvert()
		{
			// With both boxes empty, the Word file is asked for first; the output folder is asked
			// for after a file is given.
			Find<Button>(main, "btnConvert").PerformClick();
			Assert.Equal("Please select a Word file", Messages.Last());

			Find<TextBox>(main, "txtWordFile").Text = Docx("report", "text");
			Find<Button>(main, "btnConvert").PerformClick();
			Assert.Equal("Please select an output folder", Messages.Last());

			string notes = Path.Combine(folder, "notes.txt");
			File.WriteAllText(notes, "plain text");
			Convert(notes);
			Assert.Equal("PDFCreator can't print " + notes, Messages.Last());

			// The document's XML is broken: PDFCreator takes the file and answers with eError.
			string broken = Docx("broken", "a < b");
			// The stub fails in ReadParagraphs before it creates the output stream, so eError
			// comes with no PDF written.
			Convert(broken);
			Assert.Equal("PDFCreator could not convert " + broken, Messages.Last());
			Assert.False(File.Exists(Path.Combine(folder, "broken.pdf")));
		}
	}
}
