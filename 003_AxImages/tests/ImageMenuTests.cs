/*
 * Runs Image menu items on the load page and checks the sizes, formats, menu ticks and pixel
 * values they leave behind. Dialog items are answered through OnDialog before their click. Some
 * tests call Undo between items, so the next item starts from the 300 x 200 gray page.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;
using static AxImagesCS.Tests.TestSupport;

namespace AxImagesCS.Tests;

/// <summary>The Image menu on the page made at load: 300 x 200 of 0xCCCCCC.</summary>
public class ImageMenuTests
{
	[Fact]
	public void Info_AndSplitDialogs_ShowThePage()
	{
		WithMain(main =>
		{
			string shown = null;
			OnDialog(d => { shown = string.Join(" ", new[] { "lblWidth", "lblHeight", "lblFormat" }.Select(n => Find<Label>(d, n).Text)); Press(d, "OK"); });
			Click(main, "mnuImage_Info");
			Assert.Equal("300 200 24 bpp rgb", shown);
			foreach (string space in new[] { "RGB", "HLS", "YUV", "YIQ", "XYZ" })
			{
				// Each split dialog names its three channels in lblR, lblG and lblB; joined, they
				// spell the colour space, for example H, L and S for HLS.
				OnDialog(d => { shown = string.Concat(new[] { "lblR", "lblG", "lblB" }.Select(n => Find<Label>(d, n).Text)); Press(d, "OK"); });
				Click(main, "mnuImage_SplitCh_" + space);
				Assert.Equal(space, shown);
			}
		});
	}

	/// <summary>Each adjustment dialog previews its slider; OK puts the previewed page in place.</summary>
	[Theory]
	[InlineData("Brightness", "trackBar1", -100)]
	[InlineData("Contrast", "trackBar1", 0)]
	[InlineData("GammaCorect", "trackBar1", 2000)]
	[InlineData("HLS", "trackBar2", 50)]
	[InlineData("ColorBalance", "trackBar1", 51)]
	public void Adjustment_OkTakesThePreview(string item, string bar, int value)
	{
		WithMain(main =>
		{
			uint preview = 0;
			OnDialog(d =>
			{
				Find<TrackBar>(d, bar).Value = value;
				// Setting Value from code doesn't raise Scroll in Windows Forms, so OnScroll is
				// invoked by reflection to make the dialog build its preview.
				typeof(TrackBar).GetMethod("OnScroll", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(Find<TrackBar>(d, bar), new object[] { EventArgs.Empty });
				// The cast means each of the five items must open a frmBrightness. NewPage holds
				// the preview that OK is expected to put in place.
				preview = Pixel(((AxImages.frmBrightness)d).NewPage, 9, 9);
				Press(d, "OK");
			});
			Click(main, "mnuImage_Adj_" + item);
			Assert.NotEqual(0xCCCCCCu, preview);
			Assert.Equal(preview, Pixel(Page(main), 9, 9));
			Assert.True(Menu(main, "mnuEdit_undo").Enabled);
		});
	}

	[Fact]
	public void ColourItems_ChangeThePixels()
	{
		var expected = new Dictionary<string, uint> {
			{ "Adj_Autocontrast", 0 }, { "Adj_Invert", 0xFCFDFE }, { "Adj_Grayscale", 0x020202 },
			{ "SwapCh_BGR", 0x010203 }, { "SwapCh_BRG", 0x020103 }, { "SwapCh_GBR", 0x010302 }, { "SwapCh_GRB", 0x030102 } };
		var actual = new Dictionary<string, uint>();
		WithMain(main =>
		{
			foreach (string item in expected.Keys)
			{
				// Refilled on each pass, since the previous item changed the page. Against
				// 0x030201, Invert gives 0xFFFFFF - 0x030201 = 0xFCFDFE, and each swap reorders
				// the three bytes.
				Page(main).Fill(0x404040, 1, 0, 150, 200, Nearest); // 64..204 for Autocontrast
				Page(main).SetPixel(0, 0, 0x030201, Nearest);
				Click(main, "mnuImage_" + item);
				actual[item] = Pixel(Page(main), 0, 0);
			}
		});
		Assert.Equal(expected, actual);
	}

	[Fact]
	public void Convert_SetsTheFormatAndTheTick()
	{
		WithMain(main =>
		{
			// The order matters: the 1-bit step turns the gray at 7, 7 white, and the later
			// conversions keep it, ending at 8ARGB. After each conversion, exactly one Convert
			// item must be checked.
			foreach (string name in new[] { "1Indexed", "8Indexed", "8gray", "8alphaGray", "8rgb", "8alphaRgb" })
			{
				Click(main, "mnuImage_Convert_" + name);
				Menu(main, "mnuImage_Convert").PerformSelect();
				Assert.Equal(new[] { Menu(main, "mnuImage_Convert_" + name) }, Menu(main, "mnuImage_Convert").MenuItems.Cast<MenuItem>().Where(m => m.Checked));
			}
			Assert.Equal(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8ARGB, Page(main).Format);
			Assert.Equal(0xFFFFFFu, Pixel(Page(main), 7, 7)); // made white at 1 bpp
		});
	}

	/// <summary>The view gives the selection's edges (left, top, right, bottom); Crop cuts exactly that.</summary>
	[Fact]
	public void Crop_TakesTheSelection_WithoutOneShowsTheInfoBox()
	{
		WithMain(main =>
		{
			Watch box = OnDialog(d => Press(d, "OK"));
			Click(main, "mnuImage_Crop");
			Assert.Equal("Please select region in viewer using mouse", box.Message);
			// The black pixel marks the selection's top-left. Cropping 10, 20 to 110, 70 gives 100
			// x 50, with that pixel landing at 0, 0.
			Page(main).SetPixel(10, 20, 0, Nearest);
			View(main).SetSelRect(10, 20, 110, 70);
			Click(main, "mnuImage_Crop");
			Assert.Equal(new[] { 100, 50 }, Size(Page(main)));
			Assert.Equal(new[] { 0u, 0xCCCCCCu }, new[] { Pixel(Page(main), 0, 0), Pixel(Page(main), 1, 0) });
			box = OnDialog(d => Press(d, "OK"));
			Click(main, "mnuImage_Crop");
			Assert.Equal("Please select region in viewer using mouse", box.Message); // the selection was cleared
		});
	}

	[Fact]
	public void ScaleShearDeskewFreeRotate_TakeTheirDialogsValues()
	{
		WithMain(main =>
		{
			OnDialog(d => { Find<NumericUpDown>(d, "udWidth").Value = 600; Find<NumericUpDown>(d, "udHeight").Value = 100; Press(d, "OK"); });
			Click(main, "mnuImage_Scale");
			Assert.Equal(new[] { 600, 100 }, Size(Page(main)));
			Click(main, "mnuEdit_undo");
			OnDialog(d => { Find<NumericUpDown>(d, "udAngle").Value = 45; Press(d, "OK"); });
			Click(main, "mnuImage_Shear");
			// A 45-degree shear widens 300 by the 200 height less one, giving 499. The top-left
			// corner is black while 0, 199 still shows the page.
			Assert.Equal(new[] { 499, 200 }, Size(Page(main)));
			Assert.Equal(new[] { 0u, 0xCCCCCCu }, new[] { Pixel(Page(main), 0, 0), Pixel(Page(main), 0, 199) });
			Click(main, "mnuEdit_undo");
			// y = 100 - x * tan 4°, about 96 at x = 50 and 83 at x = 249. While slanted, each row
			// holds only about 2 / tan 4° ≈ 28 black pixels.
			for (int x = 50; x < 250; x++) // a 2-pixel line slanted by 4 degrees
				for (int d = 0; d < 2; d++) Page(main).SetPixel(x, 100 + d - (int)(x * Math.Tan(4 * Math.PI / 180)), 0, Nearest);
			Watch deskew = OnDialog(d => Press(d, "OK"));
			Click(main, "mnuImage_Deskew");
			Assert.Equal("Deskew Options", deskew.Form.Text);
			Assert.Equal(new[] { 300, 200 }, Size(Page(main)));
			// Over rows 30..169 and columns 60..239 (180 wide), some row must hold at least 150
			// black pixels, which only a near-level line gives.
			Assert.InRange(Enumerable.Range(30, 140).Max(y => Enumerable.Range(60, 180).Count(x => Pixel(Page(main), x, y) == 0)), 150, 180); // level again
			Watch rotate = OnDialog(d => { Find<NumericUpDown>(d, "udAngle").Value = 30; Press(d, "OK"); });
			Click(main, "mnuImage_Rotate_Free");
			Assert.Equal("Free Rotate Options", rotate.Form.Text);
			// For 30 degrees, 300 cos 30 + 200 sin 30 = 359.8 and 300 sin 30 + 200 cos 30 = 323.2,
			// which round up to 360 x 324. The centre stays gray and the corner is black.
			Assert.Equal(new[] { 360, 324 }, Size(Page(main)));
			Assert.Equal(new[] { 0u, 0xCCCCCCu }, new[] { Pixel(Page(main), 0, 0), Pixel(Page(main), 180, 162) });
		});
	}

	/// <summary>Where the black top-left pixel goes: item, new width, x, y.</summary>
	[Fact]
	public void FlipAndRotate_MoveTheCorner()
	{
		WithMain(main =>
		{
			// Rotate_90 sends 0, 0 to 199, 0 and Rotate_270 sends it to 0, 299; the flips keep the
			// width at 300.
			foreach (var m in new[] { Tuple.Create("Flip_Horz", 300, 299, 0), Tuple.Create("Flip_Vert", 300, 0, 199),
				Tuple.Create("Rotate_90", 200, 199, 0), Tuple.Create("Rotate_180", 300, 299, 199), Tuple.Create("Rotate_270", 200, 0, 299) })
			{
				Page(main).Fill(0xCCCCCC, 0, 0, 300, 300, Nearest);
				Page(main).SetPixel(0, 0, 0, Nearest);
				Click(main, "mnuImage_" + m.Item1);
				Assert.Equal(new[] { m.Item2, 0 }, new[] { Page(main).Width, (int)Pixel(Page(main), m.Item3, m.Item4) });
				// A 90 or 270 turn leaves a 200-wide page, and one more Rotate_90 makes it 300
				// wide again for the next pass.
				if (m.Item2 == 200) Click(main, "mnuImage_Rotate_90");
			}
		});
	}
}
