using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Linq;
using System.Windows.Forms;
using Xunit;
using static AxImagesCS.Tests.TestSupport;

namespace AxImagesCS.Tests;

/// <summary>The Tests menu on the page made at load (300 x 200 of 0xCCCCCC; GetPixel gives 0xBBGGRR).</summary>
public class TestsMenuTests
{
	static void Fill(Form main, uint color) { Page(main).Fill(color, 0, 0, 300, 200, Nearest); }

	[DllImport("libX11.so.6")] static extern IntPtr XOpenDisplay(IntPtr name);
	[DllImport("libX11.so.6")] static extern IntPtr XInternAtom(IntPtr display, string name, bool onlyIfExists);
	[DllImport("libX11.so.6")] static extern int XSetSelectionOwner(IntPtr display, IntPtr selection, IntPtr owner, IntPtr time);
	[DllImport("libX11.so.6")] static extern int XCloseDisplay(IntPtr display);

	/// <summary>Leaves the X clipboard with no owner (Mono's Clipboard.Clear keeps it), as after start-up.</summary>
	static void EmptyClipboard()
	{
		IntPtr display = XOpenDisplay(IntPtr.Zero);
		XSetSelectionOwner(display, XInternAtom(display, "CLIPBOARD", false), IntPtr.Zero, IntPtr.Zero);
		XCloseDisplay(display);
		Pump();
	}

	/// <summary>Pixel operations mirror the right half; the page DC gets the text centred on the top line (DT_CENTER | DT_SINGLELINE).</summary>
	[Fact]
	public void PixelOperations_PageDCDrawing()
	{
		WithMain(main =>
		{
			Page(main).SetPixel(299, 5, 0x123456, Nearest);
			Click(main, "mnuTest_PixOper");
			Assert.Equal(new[] { 0x123456u, 0xCCCCCCu }, new[] { Pixel(Page(main), 0, 5), Pixel(Page(main), 0, 6) });
			Assert.Equal("Ready", Status(main));
			Click(main, "mnuTest_PageDCDraw");
			int text = Enumerable.Range(0, 40 * 300).Count(i => Pixel(Page(main), i % 300, i / 300) == 0x646464u);
			Assert.True(text > 50, text + " text pixels");
			Assert.Equal(0xCCCCCCu, Pixel(Page(main), 150, 100));
		});
	}

	/// <summary>The first palette item reverses the palette, the second mirrors entries 1.. and keeps 0; Optimize keeps the used ones.</summary>
	[Fact]
	public void PaletteOperations()
	{
		WithMain(main =>
		{
			for (int i = 0; i < 3; i++) Page(main).SetPixel(i, 0, new uint[] { 0, 0xFFFFFF, 0xFF }[i], Nearest);
			Click(main, "mnuImage_Convert_8Indexed");
			int[] before = (int[])Page(main).Palette;
			Click(main, "mnuTest_PaletteOper");
			int[] reversed = (int[])Page(main).Palette;
			Assert.Equal(before.Reverse(), reversed);
			Assert.Equal((uint)reversed[System.Array.IndexOf(before, 0xCCCCCC)], Pixel(Page(main), 5, 0));
			Click(main, "mnuTest_PaletteOper2");
			int[] mirrored = (int[])Page(main).Palette;
			Assert.Equal(reversed.Take(1).Concat(reversed.Skip(1).Reverse()), mirrored);
			Fill(main, 0xFF);
			Page(main).SetPixel(3, 3, 0, Nearest);
			Click(main, "mnuTest_OptimizePalette");
			Assert.Equal(2, Page(main).PaletteSize);
		});
	}

	/// <summary>The clipboard items are disabled while no image can be on the clipboard, and enabled again once one is.</summary>
	[Fact]
	public void TestsMenu_EnablesTheClipboardItemsByTheClipboard()
	{
		WithMain(main =>
		{
			string[] items = { "mnuTest_PlaceFromClip", "mnuTest_TileFromClip", "mnuTest_CopyChannel", "mnuTest_BFC_XOR" };
			EmptyClipboard();
			Menu(main, "mnuTests").PerformSelect();
			Assert.All(items, i => Assert.False(Menu(main, i).Enabled));
			Click(main, "mnuEdit_CopyToClip");
			Menu(main, "mnuTests").PerformSelect();
			Assert.All(items, i => Assert.True(Menu(main, i).Enabled));
		});
	}

	[Fact]
	public void FillColorAndChannels_TileAndPlaceFromClipboard()
	{
		WithMain(main =>
		{
			Click(main, "mnuTest_FillChannel");
			Assert.Equal(0xCC0ACCu, Pixel(Page(main), 150, 100));
			Click(main, "mnuTest_InvertChannel");
			Assert.Equal(0xCCF5CCu, Pixel(Page(main), 150, 100));
			Fill(main, 0x000030);
			Click(main, "mnuEdit_CopyToClip");
			Click(main, "mnuTest_FillColor");
			Assert.Equal(new[] { 0u, 0u }, new[] { Pixel(Page(main), 0, 0), Pixel(Page(main), 299, 199) });
			Click(main, "mnuTest_CopyChannel");
			Assert.Equal(0x003000u, Pixel(Page(main), 10, 10));

			Fill(main, 0xCCCCCC);
			Page(main).SetPixel(0, 0, 0, Nearest);
			View(main).SetSelRect(0, 0, 10, 10);
			Click(main, "mnuEdit_CopyToClip");
			View(main).SetSelRect(0, 0, 0, 0);
			Click(main, "mnuTest_TileFromClip");
			Assert.Equal(new[] { 0u, 0u, 0xCCCCCCu }, new[] { Pixel(Page(main), 20, 30), Pixel(Page(main), 290, 190), Pixel(Page(main), 5, 5) });
			Fill(main, 0x808080);
			View(main).SetSelRect(100, 100, 110, 110);
			Click(main, "mnuTest_PlaceFromClip");
			Assert.Equal(new[] { 0u, 0xCCCCCCu, 0x808080u }, new[] { Pixel(Page(main), 100, 100), Pixel(Page(main), 109, 109), Pixel(Page(main), 110, 110) });
		});
	}

	/// <summary>Red of a page of 100 blended with the clipboard's 204.</summary>
	[Fact]
	public void BlendFromClipboard_ElevenModes()
	{
		var expected = new Dictionary<string, int> {
			{ "Normal", 204 }, { "Multiply", 80 }, { "Screen", 224 }, { "Darken", 100 }, { "ColorDodge", 255 }, { "ColorBurn", 62 },
			{ "Exclusion", 144 }, { "Overlay", 160 }, { "HardLite", 193 }, { "SoftLite", 136 }, { "XOR", 168 } };
		var actual = new Dictionary<string, int>();
		WithMain(main =>
		{
			Click(main, "mnuEdit_CopyToClip");
			foreach (string mode in expected.Keys)
			{
				Fill(main, 0x646464);
				Click(main, "mnuTest_BFC_" + mode);
				actual[mode] = (int)(Pixel(Page(main), 150, 100) & 0xFF);
			}
		});
		Assert.Equal(expected, actual);
	}

	/// <summary>The selection's HBITMAP becomes a page shown in the view only; the image keeps its page.</summary>
	[Fact]
	public void HBitmapOperations_ShowTheSelectionInTheView()
	{
		WithMain(main =>
		{
			Page(main).SetPixel(10, 10, 0, Nearest);
			View(main).SetSelRect(10, 10, 60, 40);
			Click(main, "mnuTest_HBITMAP_Op");
			var shown = (AxImagesLib.AxPage)Member(View(main), "m_Page");
			Assert.Equal(new[] { 50, 30 }, Size(shown));
			Assert.Equal(new[] { 0u, 0xCCCCCCu }, new[] { Pixel(shown, 0, 0), Pixel(shown, 1, 0) });
			Assert.Equal(new[] { 300, 200 }, Size(Page(main)));
		});
	}
}
