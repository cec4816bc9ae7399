Imports System.IO
Imports System.Reflection
Imports ScanerDemo_FenlaTix
Imports Xunit

''' <summary>
''' 005's jobs run through frmMain's own menu items, as a user clicks them. Each modal dialog a job
''' opens is answered from a timer (Answer), so nothing waits for a person.
''' </summary>
Public Class ScannerJobsTests
    Implements IDisposable

    ''' <summary>
    ''' NonPublic is included so that private controls and fields of the forms under test can be
    ''' read by name.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so each test gets a fresh main
    ''' window, which Dispose releases.
    ''' </summary>
    Private ReadOnly m_Main As frmMain

    Public Sub New()
        m_Main = New frmMain()
        ' DoEvents after Show lets the window finish showing before any menu item is clicked.
        m_Main.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Main.Dispose()
    End Sub

    ' A control or field by its name (VB WithEvents fields are properties).
    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        Dim p = o.GetType().GetProperty(name, Flags)
        If p IsNot Nothing Then Return p.GetValue(o, Nothing)
        ' When neither a property nor a field has the name, GetField returns Nothing and this call
        ' throws, so a mistyped name fails the test.
        Return o.GetType().GetField(name, Flags).GetValue(o)
    End Function

    Private Shared Sub Press(ByVal dlg As Form, ByVal button As String, Optional ByVal box As String = Nothing, Optional ByVal text As String = Nothing)
        ' The text is set before the click so the button's handler reads the new value.
        If box IsNot Nothing Then CType(Member(dlg, box), Control).Text = text
        CType(Member(dlg, button), Button).PerformClick()
    End Sub

    Private ReadOnly Property Log() As String
        Get
            Return CType(Member(m_Main, "txtLog"), TextBox).Text
        End Get
    End Property

    Private Function Picture(ByVal child As Form) As Image
        Return CType(Member(child, "pictureBox"), PictureBox).Image
    End Function

    ' Clicks a menu item. Every modal dialog it opens is recorded (a message box as "caption: text",
    ' any other by its title), handed to onDialog if given, then closed.
    Private Function Answer(ByVal item As String, Optional ByVal onDialog As Action(Of Form) = Nothing) As String()
        ' seen collects what each dialog showed, handled stops one form from being processed
        ' twice, and failure carries an exception out of the tick.
        Dim seen As New List(Of String)
        Dim handled As New List(Of Form)
        Dim failure As Exception = Nothing
        ' A Windows Forms timer ticks on the UI thread. It keeps ticking while the modal dialog
        ' runs its own message loop inside PerformClick, so the handler can reach the dialog
        ' before the click has returned.
        Dim t As New System.Windows.Forms.Timer()
        t.Interval = 100
        AddHandler t.Tick,
            Sub()
                ' ToList takes a copy because closing a form while walking Application.OpenForms
                ' would change that collection.
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    ' Only modal forms count as dialogs, so the main window and its children are
                    ' skipped. A form already handled but not yet gone is not recorded again.
                    If Not f.Modal OrElse handled.Contains(f) Then Continue For
                    handled.Add(f)
                    ' A form with a msgbox_text field is taken as a message box and recorded as
                    ' "caption: text". Only other dialogs are passed to onDialog.
                    Dim message = f.GetType().GetField("msgbox_text", Flags)
                    Try
                        If message IsNot Nothing Then
                            seen.Add(f.Text & ": " & CStr(message.GetValue(f)))
                        Else
                            seen.Add(f.Text)
                            If onDialog IsNot Nothing Then onDialog(f)
                        End If
                    Catch ex As Exception
                        ' An exception thrown inside the tick, such as a failed assertion in
                        ' onDialog, would reach the message loop rather than the test. It is kept
                        ' here and rethrown after the click.
                        failure = ex
                    End Try
                    ' The dialog is closed unless onDialog already closed or disposed it, so the
                    ' modal loop ends and PerformClick returns.
                    If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                Next
            End Sub
        t.Start()
        Try
            CType(Member(m_Main, item), MenuItem).PerformClick()
        Finally
            ' The timer is disposed even when the click throws, so it cannot fire into the next
            ' call.
            t.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New Exception("in dialog: " & failure.Message, failure)
        ' An empty array means the menu item opened no modal dialog.
        Return seen.ToArray()
    End Function

    <Fact>
    Public Sub BeforeCreate_ScannerJobsAskForTheObject()
        ' Before the create item has run, each of these jobs answers with exactly one error box
        ' and nothing else.
        Assert.Equal({"Error: You must create TWAIN object before using"}, Answer("mnuTwain_Scan"))
        Assert.Equal({"Error: You must create TWAIN object before using"}, Answer("mnuTwain_ScanOpt"))
        Assert.Equal({"Error: You must create WIA object before using"}, Answer("mnuWia_DoTrans"))
    End Sub

    <Fact>
    Public Sub Twain_CreateAndDataSourceJobs_ReportInTheLog()
        ' Order matters here: each later job relies on the object created, or the source opened or
        ' closed, by an earlier step.
        Assert.Empty(Answer("mnuTwain_CreateObj"))
        Assert.Contains("Trying to create TWAIN object:" & vbCrLf & "SUCCESS", Log)
        Assert.Empty(Answer("mnuTwain_DS_SelDef"))
        Assert.Empty(Answer("mnuTwain_DS_SelSrcUI"))
        Assert.Contains("Source selected succesfuly!", Log)
        Assert.Equal({"Information: Total numbers of TWAIN sources are: 1"}, Answer("mnuTwain_DS_GetSrcNum"))
        Assert.Empty(Answer("mnuTwain_DS_Open"))
        Assert.Empty(Answer("mnuTwain_GetOSEStat"))
        ' EndsWith checks that the status report is the last output in the log, right after the
        ' open.
        Assert.EndsWith("Is Data Source Opened?   " & vbCrLf & "  >>> Operation Successful" & vbCrLf & "Opened" & vbCrLf &
                        "Is Data Source Enabled?   " & vbCrLf & "  >>> Operation Successful" & vbCrLf & "Not Enabled" & vbCrLf, Log)
        Assert.Empty(Answer("mnuTwain_DS_Close"))
        Assert.Empty(Answer("mnuTwain_GetOSEStat"))
        ' After the close, the same status job reports the source as not opened.
        Assert.Contains("Is Data Source Opened?   " & vbCrLf & "  >>> Operation Successful" & vbCrLf & "Not Opened", Log)
        Assert.Empty(Answer("mnuTwain_DelObj"))
        ' Once the object is deleted, the selection job reports it missing instead of running.
        Assert.Equal({"Error: TWAIN object is not created"}, Answer("mnuTwain_DS_SelDef"))
    End Sub

    <Fact>
    Public Sub Twain_BrowseDataSources_ListsIdentitiesAndSelectsOne()
        Answer("mnuTwain_CreateObj")
        Dim names() As String = Nothing, product As String = Nothing, manufacturer As String = Nothing
        Assert.Equal({"Browse/Select Data Source"}, Answer("mnuTwain_DS_BrowseSel",
            Sub(dlg)
                ' The dialog's values are copied out before btnSel is pressed, so they are still
                ' available after Answer returns.
                names = CType(Member(dlg, "cmbSources"), ComboBox).Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
                product = CType(Member(dlg, "txtProductName"), TextBox).Text
                manufacturer = CType(Member(dlg, "txtManufacturer"), TextBox).Text
                Press(dlg, "btnSel")
            End Sub))
        ' The list holds exactly one source, and its name is the product name shown in the
        ' identity box.
        Assert.Equal({product}, names)
        Assert.NotEqual("", product)
        Assert.NotEqual("", manufacturer)
        ' The expected log text is matched character for character, spelling included.
        Assert.Contains("Seelcting source by its identity..." & vbCrLf & "  >>> Operation Successful", Log)
    End Sub

    <Fact>
    Public Sub Twain_ScanWithAndWithoutUI_OpensEachPageInAChildWindow()
        Answer("mnuTwain_CreateObj")
        Assert.Empty(Answer("mnuTwain_ScanUI"))
        ' first counts the children after the scan with the user interface; the scan without one
        ' must add more.
        Dim first = m_Main.MdiChildren.Length
        Assert.True(first >= 1)
        Assert.Empty(Answer("mnuTwain_Scan"))
        Assert.True(m_Main.MdiChildren.Length > first)
        For Each child In m_Main.MdiChildren
            Assert.IsType(Of ScanerDemo.frmChild)(child)
            ' Every child is a frmChild holding a picture with a non-zero width.
            Assert.True(Picture(child).Width > 0)
        Next
        Assert.Contains("End of data transfer", Log)
    End Sub

    ' Mono disposes a closed MDI child more than once; its pixel copy must be freed only once.
    <Fact>
    Public Sub ClosingAScannedPage_ThenFileExit_EndsNormally()
        Answer("mnuTwain_CreateObj")
        Answer("mnuTwain_Scan")
        ' DoEvents lets the close finish before the child count is read.
        m_Main.MdiChildren(0).Close()
        Application.DoEvents()
        Assert.Empty(m_Main.MdiChildren)
        Answer("mnuFileExit")
        Application.DoEvents()
        ' Collecting and waiting for finalizers runs them within the test, so a second release of
        ' the same page shows up here rather than later.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Assert.False(m_Main.Visible)
    End Sub

    <Fact>
    Public Sub Twain_ScanOptions_ShowAndSetTheCapabilities()
        Answer("mnuTwain_CreateObj")
        Assert.Equal({"Get/Set options for scanning"}, Answer("mnuTwain_ScanOpt",
            Sub(dlg)
                For Each combo In {"cmbUnits", "cmbPixType", "cmbBitDepth"}
                    ' Each combo starts with a selection and each box with a value, filled when
                    ' the dialog opens.
                    Assert.NotEqual(-1, CType(Member(dlg, combo), ComboBox).SelectedIndex)
                Next
                For Each box In {"txtMaxWidth", "txtMaxHeight", "txtXRes", "txtYRes", "txtLeft", "txtTop", "txtRight", "txtBottom"}
                    Assert.NotEqual("", CType(Member(dlg, box), TextBox).Text)
                Next
                ' Each value is typed into its box and applied by its own button.
                Press(dlg, "btnSetXRes", "txtXRes", "150")
                Press(dlg, "btnSetYRes", "txtYRes", "120")
                Press(dlg, "btnSetPixType", "cmbPixType", "Gray")
                Press(dlg, "btnOK")
                ' These checks run after btnOK, with the pixel type now Gray: four pixel types
                ' remain listed, and the bit depth list holds only 8 bpp.
                Assert.Equal(4, CType(Member(dlg, "cmbPixType"), ComboBox).Items.Count)
                Assert.Equal({"8 bpp"}, CType(Member(dlg, "cmbBitDepth"), ComboBox).Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray())
                Assert.Equal("True", CType(Member(dlg, "txtHasFeeder"), TextBox).Text)
                Press(dlg, "btnSetBitDepth")
                Press(dlg, "btnSetImgLayout", "txtRight", "2")
                Press(dlg, "btnSetMulty")
            End Sub))
        Assert.Contains("Set bits depth..." & vbCrLf & "  >>> Operation Successful", Log)
        Assert.Contains("Select feeder..." & vbCrLf & "  >>> Operation Successful", Log)
        Answer("mnuTwain_Scan")
        For Each child In m_Main.MdiChildren
            Dim page = CType(Picture(child), Bitmap)
            For i = 1 To 9
                ' Nine points on the diagonal, at tenths of the page, using integer division. For
                ' a page 1000 wide, x runs 100, 200 and so on up to 900. A grey page has equal
                ' red, green and blue at each point.
                Dim c = page.GetPixel(page.Width * i \ 10, page.Height * i \ 10)
                Assert.True(c.R = c.G AndAlso c.G = c.B, "grey page shows " & c.ToString())
            Next
        Next
        ' Reopening the dialog shows that the values set above were kept.
        Answer("mnuTwain_ScanOpt",
            Sub(dlg)
                Assert.Equal("150", CType(Member(dlg, "txtXRes"), TextBox).Text)
                Assert.Equal("120", CType(Member(dlg, "txtYRes"), TextBox).Text)
                Assert.Equal("Gray", CType(Member(dlg, "cmbPixType"), ComboBox).Text)
                Assert.Equal("2", CType(Member(dlg, "txtRight"), TextBox).Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Twain_BrightnessContrast_ShowsRangesAndSetsValues()
        Answer("mnuTwain_CreateObj")
        Assert.Equal({"Correct Brightness/Contrast"}, Answer("mnuTwain_CorrectBC",
            Sub(dlg)
                ' Each range box holds its low and high ends separated by " .. ".
                Assert.Contains(" .. ", CType(Member(dlg, "txtBrightRange"), TextBox).Text)
                Assert.Contains(" .. ", CType(Member(dlg, "txtContrRange"), TextBox).Text)
                Assert.NotEqual("", CType(Member(dlg, "txtBrightDefault"), TextBox).Text)
                Press(dlg, "btnSetBrightness", "txtBrightness", "250")
                Press(dlg, "btnSetContrast", "txtContrast", "-100")
            End Sub))
        Answer("mnuTwain_CorrectBC",
            Sub(dlg)
                ' Reopening the dialog shows the brightness and contrast set the first time.
                Assert.Equal("250", CType(Member(dlg, "txtBrightness"), TextBox).Text)
                Assert.Equal("-100", CType(Member(dlg, "txtContrast"), TextBox).Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Wia_CreateSelectTransferDelete()
        Assert.Empty(Answer("mnuWia_CreateObj"))
        Assert.Empty(Answer("mnuWia_SelDevUI"))
        Dim id As String = Nothing
        Assert.Equal({"Selecting Device by ID"}, Answer("mnuWia_SelDevbyID",
            Sub(dlg)
                ' The device ID box is already filled when the dialog opens; it is read before
                ' btnSel selects that device.
                id = CType(Member(dlg, "txtDevID"), TextBox).Text
                Press(dlg, "btnSel")
            End Sub))
        Assert.NotEqual("", id)
        Assert.Contains("Selecting device by ID..." & vbCrLf & "  >>> Operation Successful", Log)
        Assert.Empty(Answer("mnuWia_DoTrans"))
        Assert.Empty(Answer("mnuWia_DoTransUI"))
        ' One child per transfer: the plain one and the one with the user interface.
        Assert.Equal(2, m_Main.MdiChildren.Length)
        ' The progress form is reached through a field of the WIA object held by the main window.
        Dim progress = CType(Member(Member(m_Main, "m_WiaScaner"), "m_ProgressForm"), Form)
        ' After the transfer the bar stands at 100 and the form is hidden again.
        Assert.Equal(100, CType(Member(progress, "prgScan"), ProgressBar).Value)
        Assert.False(progress.Visible)
        Assert.Empty(Answer("mnuWia_DelObj"))
        Assert.Equal({"Error: WIA object is not created"}, Answer("mnuWia_DoTrans"))
    End Sub

    ' Each pixel type's page, as the save writes it from the scanned data, as the child window holds it
    ' and as the screen shows it.
    <Fact>
    Public Sub FileSave_WritesTheActivePage_EachPixelTypeShowsOnScreen_WithoutPageSaysWhy()
        ' With no page open, the save shows exactly one error box.
        Assert.Equal(1, Answer("mnuFile_Save").Count(Function(s) s.StartsWith("Error: ")))
        ' A unique temporary folder for each run, so runs do not share the script or the saved
        ' file.
        Dim dir = Path.Combine(Path.GetTempPath(), "sd005-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim target = Path.Combine(dir, "page.bmp")
        ' The save's file chooser is found on PATH under the name zenity. This script answers it
        ' by printing the target path, so no person has to choose a file.
        File.WriteAllText(Path.Combine(dir, "zenity"), "#!/bin/sh" & vbLf & "echo '" & target & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(dir, "zenity")).WaitForExit()
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        ' The folder goes first on PATH so that its script is found before any other zenity.
        Environment.SetEnvironmentVariable("PATH", dir & ":" & oldPath)
        Try
            ' The window is enlarged before scanning; the screen check below copies a 200 x 200
            ' area from the picture box's top left corner.
            m_Main.Size = New Size(900, 700)
            Answer("mnuTwain_CreateObj")
            For Each pixType In {"Black & White", "Gray", "RGB", "Palette"}
                Answer("mnuTwain_ScanOpt", Sub(dlg) Press(dlg, "btnSetPixType", "cmbPixType", pixType))
                Answer("mnuTwain_Scan")
                ' Each save overwrites the same target file, so the checks read the page that was
                ' just scanned.
                Assert.Empty(Answer("mnuFile_Save"))
                Dim box = CType(Member(m_Main.ActiveMdiChild, "pictureBox"), PictureBox)
                Dim shown = CType(box.Image, Bitmap)
                ' Refresh paints the box now, before its pixels are copied from the screen.
                box.Refresh()
                Using saved As New Bitmap(target), screen As New Bitmap(200, 200)
                    Using g = Graphics.FromImage(screen)
                        g.CopyFromScreen(box.PointToScreen(Point.Empty), Point.Empty, screen.Size)
                    End Using
                    Assert.Equal(shown.Size, saved.Size)
                    For i = 0 To 9
                        ' The points run from (150, 50) to (600, 860), so the page must be at
                        ' least 601 x 861 pixels.
                        Dim x = 150 + i * 50, y = 50 + i * 90
                        Assert.Equal(saved.GetPixel(x, y).ToArgb(), shown.GetPixel(x, y).ToArgb())
                        ' The screen points run along the diagonal from 0 to 180, inside the 200 x
                        ' 200 capture.
                        Assert.True(screen.GetPixel(i * 20, i * 20).ToArgb() = shown.GetPixel(i * 20, i * 20).ToArgb(), pixType & " on screen at " & (i * 20))
                    Next
                End Using
            Next
            ' A cancelled chooser saves nothing and says nothing.
            File.Delete(target)
            ' A chooser that exits with 1 and prints nothing is how cancelling is produced here.
            File.WriteAllText(Path.Combine(dir, "zenity"), "#!/bin/sh" & vbLf & "exit 1" & vbLf)
            Assert.Empty(Answer("mnuFile_Save"))
            Assert.False(File.Exists(target))
        Finally
            ' PATH is restored and the folder removed even when an assertion has failed.
            Environment.SetEnvironmentVariable("PATH", oldPath)
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub WindowMenu_ArrangesTheChildren_ViewStatusbarToggles()
        Answer("mnuTwain_CreateObj")
        Answer("mnuTwain_Scan")
        Answer("mnuTwain_Scan")
        ' Two scans give two children to arrange.
        Dim a = m_Main.MdiChildren(0), b = m_Main.MdiChildren(1)
        Answer("mnuWindow_VerTile")
        ' Vertical tiling puts the windows side by side: same top, different left.
        Assert.True(a.Top = b.Top AndAlso a.Left <> b.Left)
        Answer("mnuWindow_HorTile")
        ' Horizontal tiling stacks them: same left, different top.
        Assert.True(a.Left = b.Left AndAlso a.Top <> b.Top)
        Answer("mnuWindow_Cascade")
        ' Cascading offsets both the left and the top.
        Assert.True(a.Left <> b.Left AndAlso a.Top <> b.Top)
        a.WindowState = FormWindowState.Minimized
        b.WindowState = FormWindowState.Minimized
        ' Mono's MDI client puts every icon at the bottom left corner; the icons stay icons.
        Answer("mnuWindow_ArrangeIcons")
        Assert.True(a.WindowState = FormWindowState.Minimized AndAlso b.WindowState = FormWindowState.Minimized)

        Dim bar = CType(Member(m_Main, "stbMain"), StatusBar)
        ' The first click hides the status bar and unchecks its menu item; the second click shows
        ' the bar again.
        Answer("mnuView_Statusbar")
        Assert.False(bar.Visible)
        Assert.False(CType(Member(m_Main, "mnuView_Statusbar"), MenuItem).Checked)
        Answer("mnuView_Statusbar")
        Assert.True(bar.Visible)
    End Sub

    <Fact>
    Public Sub HelpAbout_ShowsTheAboutBox_FileExit_ClosesTheProgram()
        ' The about box is the only dialog opened, and it is recognised by its title.
        Assert.Equal({"About Scaner Demo"}, Answer("mnuHelp_About"))
        Answer("mnuFileExit")
        Application.DoEvents()
        ' After File > Exit the main window is no longer visible.
        Assert.False(m_Main.Visible)
    End Sub
End Class
