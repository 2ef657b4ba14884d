/*
 * Checks signing of the converted PDF. A self-signed certificate is made in a .pfx and stored with
 * the signature settings. The converted file is then checked for a valid signature over the whole
 * document, with its reason, location and box on the chosen page. A wrong password must leave an
 * unsigned PDF and one message.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Generators;
using Org.BouncyCastle.Crypto.Operators;
using Org.BouncyCastle.Math;
using Org.BouncyCastle.Pkcs;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.X509;
using Xunit;
using itextDll = iTextSharp.text.pdf;

namespace wordtopdf.Tests
{
	public class SignTests : ConverterTest
	{
		/// <summary>
		/// A self-signed certificate for "CN=Ann Signer" with its key, in a .pfx.
		/// </summary>
		private string Pfx(string password)
		{
			RsaKeyPairGenerator generator = new RsaKeyPairGenerator();
			generator.Init(new KeyGenerationParameters(new SecureRandom(), 2048));
			AsymmetricCipherKeyPair keys = generator.GenerateKeyPair();
			X509Name name = new X509Name("CN=Ann Signer");
			X509V3CertificateGenerator certificate = new X509V3CertificateGenerator();
			certificate.SetSerialNumber(BigInteger.One);
			certificate.SetIssuerDN(name);
			certificate.SetSubjectDN(name);
			// The validity runs from a day before to a year after now, so the certificate is valid
			// when the test signs.
			certificate.SetNotBefore(DateTime.UtcNow.AddDays(-1));
			certificate.SetNotAfter(DateTime.UtcNow.AddYears(1));
			certificate.SetPublicKey(keys.Public);
			Pkcs12Store store = new Pkcs12StoreBuilder().Build();
			// Issuer and subject are the same name, so the certificate is signed with its own key.
			// The store holds the key under "signer", with that certificate as its whole chain.
			store.SetKeyEntry("signer", new AsymmetricKeyEntry(keys.Private), new[] { new X509CertificateEntry(certificate.Generate(new Asn1SignatureFactory("SHA256WithRSA", keys.Private))) });
			string path = Path.Combine(folder, "signer.pfx");
			using (FileStream stream = File.Create(path))
				store.Save(stream, password.ToCharArray(), new SecureRandom());
			return path;
		}

		private void Signature(string pfx, string password)
		{
			Assert.True(Settings(dialog =>
			{
				Find<CheckBox>(dialog, "chbSignInsert").Checked = true;
				Find<TextBox>(dialog, "txtSignFilePath").Text = pfx;
				Find<TextBox>(dialog, "txtpwd").Text = password;
				Find<TextBox>(dialog, "txtreason").Text = "Approved";
				Find<TextBox>(dialog, "txtlocation").Text = "Berlin";
				Find<CheckBox>(dialog, "SigVisible").Checked = true;
				// rbtnlp is the page choice that the first assertions tie to the last page.
				Find<RadioButton>(dialog, "rbtnlp").Checked = true;
				Find<ComboBox>(dialog, "cbosignposi").SelectedItem = "Top-Right";
			}));
		}

		[Fact]
		public void Sign_SignsTheConvertedPdfVisiblyWhereChosen()
		{
			Signature(Pfx("secret"), "secret");
			// Eighty clauses fill two pages, so the last page is page 2.
			string docx = Docx("contract", Enumerable.Range(1, 80).Select(line => "Clause " + line).ToArray());
			string pdf = Convert(docx);

			Assert.Equal(new[] { "The PDF is saved as " + pdf }, Messages);
			itextDll.PdfReader reader = new itextDll.PdfReader(pdf);
			itextDll.AcroFields fields = reader.AcroFields;
			string name = fields.GetSignatureNames().Single();
			itextDll.PdfPkcs7 signature = fields.VerifySignature(name);
			Assert.True(signature.Verify());
			Assert.True(fields.SignatureCoversWholeDocument(name));
			Assert.Contains("CN=Ann Signer", signature.SigningCertificate.SubjectDN.ToString());
			Assert.Equal("Approved", signature.Reason);
			Assert.Equal("Berlin", signature.Location);
			// Page, then the box's corners: on the last page, in its upper right corner.
			float[] box = fields.GetFieldPositions(name);
			iTextSharp.text.Rectangle page = reader.GetPageSize(2);
			Assert.Equal(2, box[0]);
			// GetFieldPositions gives the page, then the lower-left x and y, then the upper-right
			// x and y. A lower-left corner past half the width and half the height therefore puts
			// the box in the upper right.
			Assert.True(box[1] > page.Width / 2 && box[2] > page.Height / 2, "the signature is not top right");

			// Reopened, the dialog keeps Last Page, also when its box is unticked and ticked again;
			// First Page signs the first.
			Assert.True(Settings(dialog =>
			{
				Find<CheckBox>(dialog, "chbSignInsert").Checked = false;
				Find<CheckBox>(dialog, "chbSignInsert").Checked = true;
			}));
			// Each conversion writes to the same PDF path and the signature field keeps its name,
			// so name still finds it.
			Convert(docx);
			Assert.Equal(2, new itextDll.PdfReader(pdf).AcroFields.GetFieldPositions(name)[0]);
			Assert.True(Settings(dialog => Find<RadioButton>(dialog, "rbtnfp").Checked = true));
			Convert(docx);
			Assert.Equal(1, new itextDll.PdfReader(pdf).AcroFields.GetFieldPositions(name)[0]);
		}

		[Fact]
		public void Sign_WithAWrongPasswordSaysSoAndLeavesThePdfUnsigned()
		{
			Signature(Pfx("secret"), "wrong");
			string pdf = Convert(Docx("contract", "text"));

			// The failure is the only message, shown in place of the saved message.
			Assert.StartsWith("The PDF was not signed: ", Messages.Single());
			Assert.Empty(new itextDll.PdfReader(pdf).AcroFields.GetSignatureNames());
		}
	}
}
