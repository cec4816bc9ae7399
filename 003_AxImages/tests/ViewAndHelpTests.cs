using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Xunit;
using static AxImagesCS.Tests.TestSupport;

namespace AxImagesCS.Tests;

/// <summary>The view toolbar, Help > About, tab switching, progress in the status bar and error reports.</summary>
public class ViewAndHelpTests
{
	[Fact]
	public void ViewToolbar_AndAbout()
	{
		WithMain(main =>
		{
			AxAxImagesLib.AxAxView view = View(main);
			var zoomIn = (ToolBarButton)Member(main, "tlbbtnZoomIn");
			var scale = new List<int>();
			foreach (string b in new[] { "ZoomIn", "ZoomIn", "ActualSize", "ZoomOut", "ZoomOut", "ZoomOut" }) { Tool(main, "tlbbtn" + b); scale.Add(view.CtlScale); }
			Assert.Equal(new[] { 200, 400, 100, 50, 25, 25 }, scale);
			Tool(main, "tlbbtnFullWindow");
			Assert.Equal(new object[] { AxImagesLib.tagSTRETCHSTYLE.AXI_FULLWINDOW, false }, new object[] { view.StretchStyle, zoomIn.Enabled });
			Tool(main, "tlbbtnFitWindow");
			Assert.Equal(AxImagesLib.tagSTRETCHSTYLE.AXI_FITWINDOW, view.StretchStyle);
			Tool(main, "tlbbtnZoomedWindow");
			Assert.Equal(new object[] { AxImagesLib.tagSTRETCHSTYLE.AXI_SCALED, 100, true }, new object[] { view.StretchStyle, view.CtlScale, zoomIn.Enabled });
			Tool(main, "tlbbtnLeftTopPos");
			Assert.Equal(AxImagesLib.tagSMALLPOSITION.AXI_LEFTTOP, view.Position);
			Tool(main, "tlbbtnPlaceInCenter");
			Assert.Equal(AxImagesLib.tagSMALLPOSITION.AXI_CENTER, view.Position);
			bool h = view.ShowHScroll, v = view.ShowVScroll;
			Tool(main, "tlbbtnHorzScroll");
			Tool(main, "tlbbtnVertScroll");
			Assert.Equal(new[] { !h, !v }, new[] { view.ShowHScroll, view.ShowVScroll });
			Tool(main, "tlbbtnAllScroll");
			bool both = view.ShowHScroll;
			Tool(main, "tlbbtnAllScroll");
			Assert.Equal(new[] { !both, !both }, new[] { view.ShowHScroll, view.ShowVScroll });

			Watch fromMenu = OnDialog(d => Press(d, "OK"));
			Click(main, "mnuHelp_About");
			Watch fromToolbar = OnDialog(d => Press(d, "OK"));
			Tool(main, "tlbbtnAbout");
			Assert.All(new[] { fromMenu.Form, fromToolbar.Form }, f => Assert.IsType<AxImages.frmAbout>(f));
		});
	}

	/// <summary>Each tab keeps its own history; a page reports its progress once, also after undo replaced it.</summary>
	[Fact]
	public void Tabs_KeepTheirHistory_PagesReportProgress()
	{
		WithMain(main =>
		{
			Click(main, "mnuEdit_Copy");
			Click(main, "mnuEdit_Paste");
			Tabs(main).SelectedIndex = 1;
			Click(main, "mnuImage_Adj_Invert");
			Tabs(main).SelectedIndex = 0;
			Assert.False(Menu(main, "mnuEdit_undo").Enabled);
			Tabs(main).SelectedIndex = 1;
			Assert.True(Menu(main, "mnuEdit_undo").Enabled);
			Click(main, "mnuEdit_undo");
			Assert.Equal(0xCCCCCCu, Pixel(Page(main), 0, 0));

			var shown = new List<string>();
			((Control)Member(main, "statusBar")).TextChanged += (s, e) => shown.Add(Status(main));
			Click(main, "mnuFilter_Smooth");
			Assert.Equal(new[] { "Processing...", "Processing: 50 %", "Ready" }, new[] { shown.First(), shown.First(t => t.EndsWith("50 %")), shown.Last() });
			Assert.Equal(1, shown.Count(t => t == "Processing..."));
		});
	}

	/// <summary>A failure is reported from the selected page's LastError, as the error library words it.</summary>
	[Fact]
	public void Errors_AreReportedFromThePagesLastError()
	{
		WithMain(main =>
		{
			Pages(main).Replace(new AxImagesLib.AxPageClass(), 0); // a page without pixels, which the component refuses
			var messages = new List<string>();
			foreach (string item in new[] { "mnuFilter_Smooth", "mnuImage_Adj_Grayscale" })
			{
				Watch box = OnDialog(d => Press(d, "OK"));
				Click(main, item);
				messages.Add(box.Message);
			}
			Assert.Equal(new[] { "Error [Imaging] : The page format is not supported", "Error [Imaging] : Invalid argument" }, messages);
			Click(main, "mnuEdit_Remove");
			Watch empty = OnDialog(d => Press(d, "OK"));
			Click(main, "mnuFilter_Smooth");
			Assert.Equal("Empty Image", empty.Message);
		});
	}
}
