/*
 * Drives the main window through its File and Edit menu items and toolbar buttons, then checks the
 * resulting pages, tabs, status text and message boxes. Each test runs inside WithMain, which
 * passes in the main form. OnDialog sets what to do with a dialog and is called ahead of the Click
 * or Tool call that opens it. The Watch it returns records that dialog's form and message. Steps
 * within a test build on the page state left by the steps before them.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Xunit;
using static AxImagesCS.Tests.TestSupport;

namespace AxImagesCS.Tests;

/// <summary>The File and Edit menus and the main toolbar, on the page made at load: 300 x 200 of 0xCCCCCC.</summary>
public class FileEditTests
{
	[Fact]
	public void Load_UnlockDemo_ThenNewFromMenuAndToolbar()
	{
		WithMain(main =>
		{
			// The load state sets the reference values used across this file: a 300 x 200, 24-bit
			// RGB page, gray 0xCCCCCC at the centre, one tab named Page 1, and Ready in the status
			// bar.
			Assert.Equal(new object[] { 300, 200, AxImagesLib.AXC_PageFormat.AXI_PageFormat_8RGB, 0xCCCCCCu, "Page 1", "Ready" },
				new object[] { Page(main).Width, Page(main).Height, Page(main).Format, Pixel(Page(main), 150, 100), Tabs(main).TabPages[0].Text, Status(main) });
			// The New dialog is answered with 64 x 32 and the third mode, and the page made by the
			// menu click must match, in 8-bit gray format.
			OnDialog(d =>
			{
				Find<NumericUpDown>(d, "upWidth").Value = 64;
				Find<NumericUpDown>(d, "upHeight").Value = 32;
				Find<ComboBox>(d, "cmbMode").SelectedIndex = 2; // Grayscale
				Press(d, "OK");
			});
			Click(main, "mnuFile_New");
			Assert.Equal(new object[] { 64, 32, AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Gray }, new object[] { Page(main).Width, Page(main).Height, Page(main).Format });
			// Pressing only OK on the toolbar's New dialog gives a 300-wide page again, so the 64
			// entered before doesn't carry over to the next New.
			OnDialog(d => Press(d, "OK"));
			Tool(main, "tlbbtnFileNew");
			Assert.Equal(300, Page(main).Width);
		});
	}

	/// <summary>Save page as / Save image as (toolbar and menu) go through the save dialog; Open reads them back, showing its progress.</summary>
	[Fact]
	public void SavePage_SaveImage_Open()
	{
		// The text file holds no image, so opening it drives the error path at the end.
		string png = TempFile("page.png"), tif = TempFile("image.tif"), tif2 = TempFile("image2.tif"), txt = TempFile("notes.txt");
		System.IO.File.WriteAllText(txt, "not an image");
		WithMain(main =>
		{
			// One distinct pixel at 5, 7 lets the PNG round trip be checked against its gray
			// neighbour.
			Page(main).SetPixel(5, 7, 0x123456, Nearest);
			Menu(main, "mnuFile").PerformSelect();
			OnDialog(d => ChooseFile(d, png));
			Click(main, "mnuFile_SavePage");
			// Copy then Paste makes a second page, so the TIFF saves below hold two pages.
			Click(main, "mnuEdit_Copy");
			Click(main, "mnuEdit_Paste");
			OnDialog(d => ChooseFile(d, tif));
			// The toolbar Save writes the TIFF that the first Open reads back as two tabs, so it
			// saved both pages.
			Tool(main, "tlbbtnFileSave");
			OnDialog(d => ChooseFile(d, tif2));
			Click(main, "mnuFile_SaveImage");
			// Every status text from here on is collected; the first and last entries show Open
			// sets Processing... while working and Ready when done.
			var shown = new System.Collections.Generic.List<string>();
			((Control)Member(main, "statusBar")).TextChanged += (s, e) => shown.Add(((Control)s).Text);
			OnDialog(d => ChooseFile(d, tif));
			Click(main, "mnuFile_Open");
			Assert.Equal(2, Tabs(main).TabPages.Count);
			Assert.Equal(new[] { "Processing...", "Ready" }, new[] { shown.First(), shown.Last() });
			// Opening the PNG replaces the two tabs with one, and the pixel at 5, 7 comes back
			// exact next to its unchanged gray neighbour.
			OnDialog(d => ChooseFile(d, png));
			Tool(main, "tlbbtnFileOpen");
			Assert.Equal(1, Tabs(main).TabPages.Count);
			Assert.Equal(new[] { 0x123456u, 0xCCCCCCu }, new[] { Pixel(Page(main), 5, 7), Pixel(Page(main), 6, 7) });
			OnDialog(d => ChooseFile(d, tif2));
			Click(main, "mnuFile_Open");
			Assert.Equal(2, Tabs(main).TabPages.Count);

			Watch box = null;
			// The error box's handler is set inside the file dialog's handler, before the file is
			// chosen, so it is ready when the bad file is rejected; Pump(500) then gives that box
			// time to appear and be answered.
			OnDialog(d => { box = OnDialog(b => Press(b, "OK")); ChooseFile(d, txt); });
			Click(main, "mnuFile_Open");
			Pump(500);
			Assert.Equal("Can't open image!", box.Message);
		});
	}

	/// <summary>Each scanner delivers one synthetic page that replaces the image; no error box.</summary>
	[Theory]
	[InlineData("mnuFile_Twain")]
	[InlineData("mnuFile_WIA")]
	public void Acquire_ReplacesTheImageWithTheScan(string item)
	{
		WithMain(main =>
		{
			// Two pages first, so a single tab afterwards shows the scan replaced the whole image
			// rather than adding a page.
			Click(main, "mnuEdit_Copy");
			Click(main, "mnuEdit_Paste");
			Menu(main, "mnuFile").PerformSelect();
			Assert.True(Menu(main, item).Enabled);
			// Any box appearing within 1000 ms would be answered and recorded; pumping 1200 ms
			// outlasts that window, so a null Form means none appeared.
			Watch box = OnDialog(d => Press(d, "OK"), 1000);
			Click(main, item);
			Pump(1200);
			Assert.Null(box.Form);
			Assert.Equal(1, Tabs(main).TabPages.Count);
			Assert.NotEqual(300, Page(main).Width);
		});
	}

	[Fact]
	public void Exit_ClosesTheMainWindow()
	{
		Form closed = null;
		// The form is captured inside WithMain so that IsDisposed can be checked after WithMain
		// returns.
		WithMain(main => { Click(main, "mnuFile_Exit"); Pump(); closed = main; });
		Assert.True(closed.IsDisposed);
	}

	[Fact]
	public void UndoRedo_MenuAndToolbar()
	{
		WithMain(main =>
		{
			Assert.False(Menu(main, "mnuEdit_undo").Enabled);
			Click(main, "mnuImage_Adj_Invert");
			Click(main, "mnuEdit_undo");
			// Invert turns 0xCCCCCC into 0x333333 (255 - 204 = 51 = 0x33 per channel); one Undo
			// restores the gray and moves the only step over to Redo.
			Assert.Equal(new object[] { 0xCCCCCCu, false, true }, new object[] { Pixel(Page(main), 0, 0), Menu(main, "mnuEdit_undo").Enabled, Menu(main, "mnuEdit_Redo").Enabled });
			Tool(main, "tlbbtnRedo");
			Assert.Equal(new object[] { 0x333333u, true, false }, new object[] { Pixel(Page(main), 0, 0), Menu(main, "mnuEdit_undo").Enabled, Menu(main, "mnuEdit_Redo").Enabled });
			Tool(main, "tlbbtnUndo");
			Assert.Equal(0xCCCCCCu, Pixel(Page(main), 0, 0));
		});
	}

	/// <summary>Removing the last page, after a paste put the focus in its tab, leaves an empty image.</summary>
	[Fact]
	public void CopyPasteCutRemove_MenuAndToolbar()
	{
		WithMain(main =>
		{
			Menu(main, "mnuEdit").PerformSelect();
			// The menu item is disabled while nothing is copied, yet the toolbar button still runs
			// and answers with a message box.
			Assert.False(Menu(main, "mnuEdit_Paste").Enabled);
			Watch nothing = OnDialog(d => Press(d, "OK"));
			Tool(main, "tlbbtnPaste");
			Assert.Equal("There is no page to paste!", nothing.Message);
			Click(main, "mnuEdit_Copy");
			Menu(main, "mnuEdit").PerformSelect();
			Assert.True(Menu(main, "mnuEdit_Paste").Enabled);
			Click(main, "mnuEdit_Paste");
			// Menu and toolbar paste leave three pages. Invert then Cut act on the last pasted,
			// selected page, leaving tabs Page 1 and Page 2.
			Tool(main, "tlbbtnPaste");
			Click(main, "mnuImage_Adj_Invert");
			Click(main, "mnuEdit_Cut");
			Assert.Equal(new[] { "Page 1", "Page 2" }, Tabs(main).TabPages.Cast<TabPage>().Select(t => t.Text));
			// Pasting again inserts the cut, inverted page as the third, which is why its pixel is
			// 0x333333.
			Tool(main, "tlbbtnPaste");
			Assert.Equal(0x333333u, Pixel(Pages(main)[2], 0, 0));
			// Cut, Remove and Delete each take one page, going from 3 to 0; the Copy between them
			// adds none.
			Tool(main, "tlbbtnCut");
			Tool(main, "tlbbtnCopy");
			Click(main, "mnuEdit_Remove");
			Tool(main, "tlbbtnDelete");
			Assert.Equal(new[] { 0, 0 }, new[] { Pages(main).Length, Tabs(main).TabPages.Count });
			Watch box = OnDialog(d => Press(d, "OK"));
			Click(main, "mnuEdit_Copy");
			Assert.Equal("Can't copy page because the image is empty!", box.Message);
		});
	}

	/// <summary>A pasted page's tab is selected; after a cut, the tab that moves in shows its page and its own Undo.</summary>
	[Fact]
	public void PasteSelectsTheNewTab_CutShowsTheNextWithItsUndo()
	{
		WithMain(main =>
		{
			Click(main, "mnuEdit_Copy");
			Click(main, "mnuEdit_Paste");
			Pump();
			Assert.Equal(1, Tabs(main).SelectedIndex);
			Assert.True(Tabs(main).TabPages[1].Visible);
			Click(main, "mnuImage_Adj_Invert");

			// Undo is kept per page. Page 1 was never changed, so with its tab selected Undo is
			// off. After Cut, the former page 2 moves to index 0 and brings its Invert step with
			// it.
			Tabs(main).SelectedIndex = 0;
			Pump();
			Assert.False(Menu(main, "mnuEdit_undo").Enabled);
			Click(main, "mnuEdit_Cut");
			Pump();
			Assert.True(Tabs(main).TabPages[0].Visible);
			Assert.True(Menu(main, "mnuEdit_undo").Enabled);
			Click(main, "mnuEdit_undo");
			Assert.Equal(0xCCCCCCu, Pixel(Page(main), 0, 0));
		});
	}

	/// <summary>Create from clipboard asks first: Cancel keeps the image, No appends the clipboard page, Yes replaces the pages.</summary>
	[Fact]
	public void CopyToClipboard_CreateFromClipboard_YesNoCancel()
	{
		WithMain(main =>
		{
			// The selection from 10, 10 to 60, 40 copies a 50 x 30 region, the size every page
			// created from the clipboard is checked against.
			View(main).SetSelRect(10, 10, 60, 40);
			Click(main, "mnuEdit_CopyToClip");
			Menu(main, "mnuEdit").PerformSelect();
			Assert.True(Menu(main, "mnuEdit_FromClip").Enabled);
			Watch ask = OnDialog(d => Press(d, "Cancel"));
			Click(main, "mnuEdit_FromClip");
			Assert.Equal("Do you wish to close existing image?", ask.Message);
			Assert.Equal(1, Pages(main).Length);
			OnDialog(d => Press(d, "No"));
			Click(main, "mnuEdit_FromClip");
			Assert.Equal(new[] { 50, 30 }, Size(Pages(main)[1]));
			OnDialog(d => Press(d, "Yes"));
			Click(main, "mnuEdit_FromClip");
			Assert.Equal(1, Tabs(main).TabPages.Count);
			Assert.Equal(new[] { 50, 30 }, Size(Page(main)));
		});
	}
}
