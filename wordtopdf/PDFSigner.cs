using System.IO;
using Org.BouncyCastle.Pkcs;
using Org.BouncyCastle.X509;
using wordtopdf;

using itextDll = iTextSharp.text.pdf;
using itextCol = iTextSharp.text;

namespace iTextSharpSign
{
	/// <summary>
	/// Signs the converted PDF with the .pfx certificate chosen in frmWaterMarker's signature tab.
	/// The signature's page and position come from the static members below, the certificate,
	/// password, reason, location and visibility from frmMain.
	/// </summary>
	public class PDFSigner
	{
		#region Initialization
		public static string SignPosi = "";
		public static bool fpSignFlag;
		public static bool lpSignFlag;
		#endregion

		#region Sign
		public static void Sign(string pdfFile)
		{
			// The certificate is read before the PDF is opened, so a wrong password leaves the
			// PDF as it was.
			Pkcs12Store store = new Pkcs12StoreBuilder().Build();
			using(FileStream pfx = new FileStream(frmMain.signFilePath, FileMode.Open, FileAccess.Read))
			{
				store.Load(pfx, frmMain.password.ToCharArray());
			}
			string keyAlias = null;
			foreach(string alias in store.Aliases)
			{
				if(store.IsKeyEntry(alias))
				{
					keyAlias = alias;
					break;
				}
			}
			X509CertificateEntry[] entries = store.GetCertificateChain(keyAlias);
			X509Certificate[] chain = new X509Certificate[entries.Length];
			for(int index = 0; index < entries.Length; index++)
				chain[index] = entries[index].Certificate;

			itextDll.PdfReader reader = new itextDll.PdfReader(File.ReadAllBytes(pdfFile));
			using(FileStream output = new FileStream(pdfFile, FileMode.Create))
			{
				itextDll.PdfStamper stamper = itextDll.PdfStamper.CreateSignature(reader, output, '\0');
				itextDll.PdfSignatureAppearance appearance = stamper.SignatureAppearance;
				appearance.SetCrypto(store.GetKey(keyAlias).Key, chain, null, itextDll.PdfSignatureAppearance.WincerSigned);
				appearance.Reason = frmMain.reason;
				appearance.Location = frmMain.location;
				if(frmMain.SignVisibility == true)
				{
					int page = (fpSignFlag == true) ? 1 : reader.NumberOfPages;
					appearance.SetVisibleSignature(SignRectangle(reader.GetPageSize(page)), page, null);
				}
				stamper.Close();
			}
		}

		/// <summary>
		/// The signature box at SignPosi: a page corner, or the centre of the page.
		/// </summary>
		private static itextCol.Rectangle SignRectangle(itextCol.Rectangle page)
		{
			const float width = 180;
			const float height = 60;
			const float margin = 36;
			float x = page.Left + margin;
			float y = page.Bottom + margin;
			if(SignPosi.EndsWith("Right"))
				x = page.Right - margin - width;
			if(SignPosi.StartsWith("Top"))
				y = page.Top - margin - height;
			if(SignPosi == "Center")
			{
				x = page.Left + (page.Width - width) / 2;
				y = page.Bottom + (page.Height - height) / 2;
			}
			return new itextCol.Rectangle(x, y, x + width, y + height);
		}
		#endregion
	}
}
