/*
 * Checks that stored settings are applied when a Word file is converted: a watermark over every
 * page, an image behind the text and metadata in the document information. Each test stores
 * settings through the dialog, converts a generated .docx with the main window and reads the PDF
 * back with iTextSharp. Stacking is judged by where the image's Do operator stands in the page
 * content relative to the text.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using Xunit;
using itextDll = iTextSharp.text.pdf;

namespace wordtopdf.Tests
{
	public class ApplyTests : ConverterTest
	{
		/// <summary>
		/// Eighty one-line paragraphs, which the watermark test expects to fill two pages.
		/// </summary>
		private static readonly string[] TwoPages = Enumerable.Range(1, 80).Select(line => "Line " + line).ToArray();

		/// <summary>
		/// The image drawing of the page content: where the image is drawn and its matrix.
		/// </summary>
		private static float[] Drawing(string content, out int at)
		{
			// The first Do paints an XObject, and the six numbers before the last cm ahead of it
			// are its matrix a b c d e f. For "q 113 0 0 85 184 340 cm /Im1 Do" this returns width
			// 113 and height 85, with the corner at 184, 340.
			at = content.IndexOf(" Do");
			Assert.True(at > 0, "no image drawn");
			string[] words = content.Substring(0, at).Split(new[] { ' ', '\n' }, StringSplitOptions.RemoveEmptyEntries);
			int cm = Array.LastIndexOf(words, "cm");
			return words.Skip(cm - 6).Take(6).Select(word => float.Parse(word, CultureInfo.InvariantCulture)).ToArray();
		}

		/// <summary>
		/// How many pixels of the page's image are pure red.
		/// </summary>
		private static int RedPixels(itextDll.PdfReader reader, int page)
		{
			itextDll.PdfDictionary xObjects = reader.GetPageN(page).GetAsDict(itextDll.PdfName.Resources).GetAsDict(itextDll.PdfName.Xobject);
			// The colours are in the image that has the transparency mask, not in the mask itself.
			itextDll.PrStream image = xObjects.Keys.Select(key => (itextDll.PrStream)itextDll.PdfReader.GetPdfObject(xObjects.Get(key))).Single(stream => stream.Contains(itextDll.PdfName.Smask));
			byte[] rgb = itextDll.PdfReader.GetStreamBytes(image);
			int red = 0;
			// The decoded stream is read as 8-bit RGB triples; the bound skips a trailing partial
			// triple.
			for (int pixel = 0; pixel + 2 < rgb.Length; pixel += 3)
				if (rgb[pixel] == 255 && rgb[pixel + 1] == 0 && rgb[pixel + 2] == 0)
					red++;
			return red;
		}

		private void WaterMark(bool outline)
		{
			Assert.True(Settings(dialog =>
			{
				Find<CheckBox>(dialog, "chbWmInsert").Checked = true;
				Find<TextBox>(dialog, "txtWatermark").Text = "DRAFT";
				Find<CheckBox>(dialog, "chbWmOutline").Checked = outline;
				Find<TextBox>(dialog, "txtoutlinethick").Text = "1";
				Find<Label>(dialog, "lblWmFontColor").BackColor = Color.Red;
			}));
		}

		[Fact]
		public void WaterMark_IsDrawnOverEveryPageInItsColourOrOutline()
		{
			// Each conversion uses the settings stored just before it, so the same text gives a
			// filled watermark first and an outlined one second.
			WaterMark(false);
			itextDll.PdfReader filled = new itextDll.PdfReader(Convert(Docx("filled", TwoPages)));
			WaterMark(true);
			itextDll.PdfReader outlined = new itextDll.PdfReader(Convert(Docx("outlined", TwoPages)));

			Assert.Equal(2, filled.NumberOfPages);
			for (int page = 1; page <= 2; page++)
			{
				string content = Content(filled, page);
				int at;
				float[] matrix = Drawing(content, out at);
				Assert.True(content.IndexOf("Line") < at, "the watermark is not over the text");
				// Centred on the page.
				Assert.Equal(filled.GetPageSize(page).Width / 2, matrix[4] + matrix[0] / 2, 0);
				Assert.Equal(filled.GetPageSize(page).Height / 2, matrix[5] + matrix[3] / 2, 0);
			}
			Assert.True(RedPixels(filled, 1) > 0, "the watermark is not red");
			// An outline of thickness 1 colours far fewer pixels than filled letters, so it must
			// have under half as many red ones.
			Assert.True(RedPixels(outlined, 1) < RedPixels(filled, 1) / 2, "the outline is filled");
		}

		[Fact]
		public void Image_IsDrawnBehindEveryPageWhereTheSettingsPutIt()
		{
			Assert.True(Image(Picture(), "Center", "Middle"));
			itextDll.PdfReader reader = new itextDll.PdfReader(Convert(Docx("logo", TwoPages)));

			for (int page = 1; page <= 2; page++)
			{
				string content = Content(reader, page);
				int at;
				// Points are millimetres times 72/25.4, so 40 mm gives 113.4, 30 mm 85.0, 65 mm
				// 184.3 and 120 mm 340.2, which round to the expected values. The values 65 and
				// 120 match centring 40 by 30 mm between edges at 170 and 270 mm, as the settings
				// tests expect.
				float[] matrix = Drawing(content, out at);
				Assert.True(at < content.IndexOf("Line"), "the image is not behind the text");
				// 40 by 30 mm at 65 and 120 mm from the lower-left corner, in points.
				Assert.Equal(new[] { 113.0, 85.0, 184.0, 340.0 }, new[] { matrix[0], matrix[3], matrix[4], matrix[5] }.Select(value => Math.Round(value)));
			}
		}

		[Fact]
		public void Metadata_IsWrittenToTheDocumentInformation()
		{
			Assert.True(Settings(dialog =>
			{
				Find<CheckBox>(dialog, "chbMdInsert").Checked = true;
				Find<TextBox>(dialog, "txtMTitle").Text = "Quarterly Report";
				Find<TextBox>(dialog, "txtMAuthor").Text = "Ann Author";
				Find<TextBox>(dialog, "txtMSubject").Text = "Sales";
				Find<TextBox>(dialog, "txtMKeywords").Text = "sales, report";
			}));
			itextDll.PdfReader reader = new itextDll.PdfReader(Convert(Docx("report", "text")));

			Assert.Equal("Quarterly Report", reader.Info["Title"]);
			Assert.Equal("Ann Author", reader.Info["Author"]);
			Assert.Equal("Sales", reader.Info["Subject"]);
			Assert.Equal("sales, report", reader.Info["Keywords"]);
		}
	}
}
