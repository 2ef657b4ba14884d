/*
 * Checks the settings dialog. Ok stores what was set in frmMain's static fields, and a reopened
 * dialog shows it. Ok answers a checked part that lacks input with a message. The stored image
 * position and size follow the chosen alignment, with fallbacks for blank or zero input. A
 * Settings call that shows a message returns false, yet the values it reaches may still be stored.
 */
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace wordtopdf.Tests
{
	public class SettingsTests : ConverterTest
	{
		[Fact]
		public void Settings_OkStoresThemAndReopeningShowsThem()
		{
			string picture = Picture();
			Assert.True(Settings(dialog =>
			{
				Find<CheckBox>(dialog, "chbWmInsert").Checked = true;
				Find<TextBox>(dialog, "txtWatermark").Text = "DRAFT";
				Find<ComboBox>(dialog, "cboFontSize").SelectedItem = "120";
				Find<Label>(dialog, "lblWmFontColor").BackColor = Color.Red;
				Find<CheckBox>(dialog, "chbSInsert").Checked = true;
				Find<TextBox>(dialog, "txtSFilePath").Text = picture;
				Find<ComboBox>(dialog, "cbixpos").SelectedItem = "Center";
				Find<ComboBox>(dialog, "cbiypos").SelectedItem = "Top";
				Find<CheckBox>(dialog, "chbMdInsert").Checked = true;
				Find<TextBox>(dialog, "txtMTitle").Text = "Report";
				Find<CheckBox>(dialog, "chbSignInsert").Checked = true;
				Find<TextBox>(dialog, "txtSignFilePath").Text = "/tmp/me.pfx";
				Find<TextBox>(dialog, "txtpwd").Text = "secret";
				Find<ComboBox>(dialog, "cbosignposi").SelectedItem = "Top-Right";
				Find<CheckBox>(dialog, "SigVisible").Checked = true;
			}));

			object[] shown = null;
			// This call only reads the controls. Pressing Cancel inside the action makes Settings
			// return without pressing Ok, and its result is ignored.
			Settings(dialog =>
			{
				shown = new object[]
				{
					Find<CheckBox>(dialog, "chbWmInsert").Checked, Find<TextBox>(dialog, "txtWatermark").Text,
					Find<ComboBox>(dialog, "cboFontSize").Text, Find<Label>(dialog, "lblWmFontColor").BackColor.ToArgb(),
					Find<TextBox>(dialog, "txtSFilePath").Text, Find<ComboBox>(dialog, "cbixpos").SelectedItem, Find<ComboBox>(dialog, "cbiypos").SelectedItem,
					Find<TextBox>(dialog, "txtMTitle").Text,
					Find<TextBox>(dialog, "txtSignFilePath").Text, Find<TextBox>(dialog, "txtpwd").Text,
					Find<ComboBox>(dialog, "cbosignposi").Text, Find<CheckBox>(dialog, "SigVisible").Checked,
				};
				Find<Button>(dialog, "btnCancel").PerformClick();
			});
			// Font size and signature position are compared by Text, and the image alignment by
			// SelectedItem. The stored position comes from the first Ok: for the 40 by 30 picture,
			// Center gives (170 - 40) / 2 = 65 mm and Top gives 270 - 30 = 240 mm.
			Assert.Equal(new object[] { true, "DRAFT", "120", Color.Red.ToArgb(), picture, "Center", "Top", "Report", "/tmp/me.pfx", "secret", "Top-Right", true }, shown);
			// Reopening and cancelling leaves the stored image position as it was.
			Assert.Equal(new[] { 65, 240 }, new[] { frmMain.siHPosition, frmMain.siVPosition });
			Assert.Empty(Messages);
		}

		[Fact]
		public void Settings_OkAsksForWhatACheckedPartLacks()
		{
			Assert.False(Settings(dialog => Find<CheckBox>(dialog, "chbWmInsert").Checked = true));
			Assert.Equal("Please Write WatermarkText", Messages.Last());

			// A file that is no image is refused when it is browsed for.
			string text = Path.Combine(folder, "notes.txt");
			File.WriteAllText(text, "no image");
			Assert.False(Settings(dialog =>
			{
				Find<CheckBox>(dialog, "chbSInsert").Checked = true;
				// PerformClick does nothing for a button that cannot be selected, so the browse
				// button's tab page must be shown first.
				Find<TabControl>(dialog, "tcWmarker").SelectedTab = Find<TabPage>(dialog, "tpFontImage");
				// The fixture's timer types the text file's path into the file dialog and presses
				// Open.
				Open(dialog, "openFile", "btnSBrowse", text);
			}));
			Assert.Equal("please select a image", Messages.Last());

			Assert.False(Settings(dialog => Find<CheckBox>(dialog, "chbSignInsert").Checked = true));
			Assert.Equal("please select a Signature File(.pfx)", Messages.Last());

			Assert.False(Settings(dialog =>
			{
				Find<CheckBox>(dialog, "chbSignInsert").Checked = true;
				Find<TextBox>(dialog, "txtSignFilePath").Text = "/tmp/me.pfx";
			}));
			Assert.Equal("Please Enter the password for the Selected File", Messages.Last());
			// The fixture cleared reloadflag, and none of these refused Ok presses set it.
			Assert.False(frmMain.reloadflag);
		}

		[Fact]
		public void Settings_ImagePositionsAndSizeFallbacks()
		{
			string picture = Picture();
			// Default positions: Left and Bottom put a 40 by 30 image in the corner.
			Assert.True(Image(picture, "Left", "Bottom"));
			Assert.Equal(new[] { 0, 0, 40, 30 }, new[] { frmMain.siHPosition, frmMain.siVPosition, frmMain.siWidth, frmMain.siHeight });

			// Right and Top put the image's right and top edges at 170 and 270 mm.
			Assert.True(Settings(dialog =>
			{
				Find<ComboBox>(dialog, "cbixpos").SelectedItem = "Right";
				Find<ComboBox>(dialog, "cbiypos").SelectedItem = "Top";
				Find<TextBox>(dialog, "txtidefwidth").Text = "50";
			}));
			// Right gives 170 - 50 = 120 mm with the new width, and Top gives 270 - 30 = 240 mm.
			Assert.Equal(new[] { 120, 240, 50, 30 }, new[] { frmMain.siHPosition, frmMain.siVPosition, frmMain.siWidth, frmMain.siHeight });

			// A zero width falls back to 40; Ok says so and saves the rest.
			Assert.False(Settings(dialog =>
			{
				// rbicust switches to typed positions. The width of 0 triggers the fallback
				// message, so Settings returns false even though Ok stored the values.
				Find<RadioButton>(dialog, "rbicust").Checked = true;
				Find<TextBox>(dialog, "txtixpos").Text = "12";
				Find<TextBox>(dialog, "txtiwidth").Text = "0";
				Find<CheckBox>(dialog, "chbMdInsert").Checked = true;
				Find<TextBox>(dialog, "txtMTitle").Text = "Logo";
			}));
			Assert.Equal("Blank or '0' values for image height/width considered as default values.", Messages.Last());
			Assert.Equal(new[] { 12, 0, 40, 30 }, new[] { frmMain.siHPosition, frmMain.siVPosition, frmMain.siWidth, frmMain.siHeight });
			// The metadata set in the same dialog is still stored despite the message.
			Assert.Equal("Logo", frmMain.mdTitle);

			// A blank position is taken as 0; Ok says so and saves the rest.
			Assert.False(Settings(dialog =>
			{
				Find<RadioButton>(dialog, "rbicust").Checked = true;
				// The blank x makes Ok show its message and store 0.
				Find<TextBox>(dialog, "txtixpos").Text = "";
				Find<TextBox>(dialog, "txtMTitle").Text = "Origin";
			}));
			Assert.Equal("Blank for X/Y positions considered as '0'.", Messages.Last());
			Assert.Equal(0, frmMain.siHPosition);
			Assert.Equal("Origin", frmMain.mdTitle);
		}
	}
}
