/*
 * Runs Filter menu items on a known page and compares the low byte of chosen pixels with
 * precomputed values. Dot resets the page before an item, so each filter in the first test starts
 * from the same gray field with one black pixel at 150, 100. Filters with dialogs are answered
 * through OnDialog before their click.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Xunit;
using static AxImagesCS.Tests.TestSupport;

namespace AxImagesCS.Tests;

/// <summary>The Filter menu on the page made at load (red 204), with a black dot at 150, 100.</summary>
public class FilterMenuTests
{
	/// <summary>
	/// Takes x, y pairs and returns one low byte per pair. For example, (150, 100, 150, 99, 20, 20)
	/// gives the dot, the pixel above it and one far from it. A trailing odd value is ignored.
	/// </summary>
	static int[] Reds(AxImagesLib.AxPage page, params int[] xy)
	{
		return Enumerable.Range(0, xy.Length / 2).Select(i => (int)(Pixel(page, xy[2 * i], xy[2 * i + 1]) & 0xFF)).ToArray();
	}

	static void Dot(Form main) { Page(main).Fill(0xCCCCCC, 0, 0, 300, 200, Nearest); Page(main).SetPixel(150, 100, 0, Nearest); }

	/// <summary>Red at the dot, above it and far from it after each 3 x 3 filter.</summary>
	[Fact]
	public void StandardMatrixFilters()
	{
		// The values fit the kernels' arithmetic. Smooth: 8 * 204 / 9 = 181, both at the dot and
		// above it, since both 3 x 3 boxes hold the dot. Gaussian 1 2 1 / 2 4 2 / 1 2 1 over 16:
		// (16 - 4) * 204 / 16 = 153 at the dot, and (16 - 2) * 204 / 16 = 178.5 above it, kept as
		// 178.
		var expected = new Dictionary<string, string> {
			{ "Smooth", "181 181 204" }, { "GaussianBlur", "153 178 204" }, { "Sharpen", "0 255 204" }, { "MeanRemoval", "0 255 204" },
			{ "EmbossLaplascian", "0 127 127" }, { "EmbossHorzVertical", "0 255 127" }, { "EmbossAllDirect", "0 255 127" },
			{ "EmbossLossy", "0 0 0" }, { "EdgeDetect", "127 255 127" } };
		var actual = new Dictionary<string, string>();
		WithMain(main =>
		{
			foreach (string filter in expected.Keys)
			{
				Dot(main);
				Click(main, "mnuFilter_" + filter);
				actual[filter] = string.Join(" ", Reds(Page(main), 150, 100, 150, 99, 20, 20));
			}
		});
		Assert.Equal(expected, actual);
	}

	/// <summary>Mosaic (8 x 8 cells: first pixel, extended: mean), noise within its level, and the three dot removers.</summary>
	[Fact]
	public void DialogFilters_AndDespeckle()
	{
		WithMain(main =>
		{
			// 144, 96 is the top-left of an 8 x 8 cell (18 * 8, 12 * 8). Plain Mosaic spreads that
			// first pixel, so 151, 103 turns black while 152, 103, in the next cell, stays 204.
			Page(main).SetPixel(144, 96, 0, Nearest);
			OnDialog(d => Press(d, "OK"));
			Click(main, "mnuFilter_Mosaic");
			Assert.Equal(new[] { 0, 204 }, Reds(Page(main), 151, 103, 152, 103));
			Page(main).SetPixel(0, 0, 0, Nearest);
			OnDialog(d => { Find<CheckBox>(d, "chkExtended").Checked = true; Press(d, "OK"); });
			Click(main, "mnuFilter_Mosaic");
			// Extended Mosaic takes the cell mean: one black pixel among 64 gives (63 * 204 + 32)
			// / 64 = 201, where the + 32 rounds to nearest.
			Assert.Equal(new[] { (63 * 204 + 32) / 64 }, Reds(Page(main), 7, 7));

			Page(main).Fill(0xCCCCCC, 0, 0, 300, 200, Nearest);
			OnDialog(d => { Find<NumericUpDown>(d, "udNoise").Value = 20; Press(d, "OK"); });
			Click(main, "mnuFilter_Noise");
			// Samples the diagonal from 0, 0 to 199, 199. Level 20 must keep each value within 204
			// ± 20, and more than half of the 200 must have moved.
			int[] reds = Reds(Page(main), Enumerable.Range(0, 200).SelectMany(i => new[] { i, i }).ToArray());
			Assert.InRange(reds.Min(), 184, 204);
			Assert.InRange(reds.Max(), 204, 224);
			Assert.True(reds.Count(r => r != 204) > 100);

			foreach (string item in new[] { "Dust", "Median", "Despecle" })
			{
				Dot(main);
				// A 6 x 6 black block at 50..55 sits beside the single dot; each remover must
				// clear the dot yet keep the block. Only Despecle runs without a dialog, which the
				// 1000 ms watch checks.
				Page(main).Fill(0, 50, 50, 56, 56, Nearest);
				Watch watch = OnDialog(d => Press(d, "OK"), 1000);
				Click(main, "mnuFilter_" + item);
				Assert.Equal(item != "Despecle", watch.Form != null);
				Assert.Equal(new[] { 204, 0 }, Reds(Page(main), 150, 100, 52, 52));
			}
		});
	}

	/// <summary>The custom matrix (frmMatrix) with centre -1 and offset 255 inverts; the table maps i to i * i / 4 + 100 as a byte.</summary>
	[Fact]
	public void CustomMatrix_AndTable()
	{
		WithMain(main =>
		{
			// Centre coefficient -1 with offset 255 gives 255 - 204 = 51, so the page comes out
			// 0x333333.
			OnDialog(d => { Find<TextBox>(d, "txtcoeff5").Text = "-1"; Find<TextBox>(d, "txtOffset").Text = "255"; Press(d, "OK"); });
			Click(main, "mnuFilter_Matrix");
			Assert.Equal(0x333333u, Pixel(Page(main), 0, 0));
			Click(main, "mnuEdit_undo");
			// 204 * 204 / 4 + 100 = 10504, which wraps as a byte to 10504 - 41 * 256 = 8.
			int mapped = unchecked((byte)(204 * 204 / 4 + 100));
			View(main).SetSelRect(10, 10, 20, 20);
			Click(main, "mnuFilter_Table");
			// With the selection 10, 10 to 20, 20, pixels 10, 10 and 19, 19 change while 20, 20
			// and 9, 9 don't, so the right and bottom edges are exclusive.
			Assert.Equal(new[] { mapped, mapped, 204, 204 }, Reds(Page(main), 10, 10, 19, 19, 20, 20, 9, 9));
			// An empty selection makes Table act on the whole page, checked at the far corner 299,
			// 199.
			View(main).SetSelRect(0, 0, 0, 0);
			Click(main, "mnuFilter_Table");
			Assert.Equal(new[] { mapped }, Reds(Page(main), 299, 199));
		});
	}
}
