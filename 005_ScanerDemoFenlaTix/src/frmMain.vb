Imports System.Runtime.InteropServices

''' <summary>
''' Main window of the scanner demo: each scanner menu item hands one method of a single TWAIN or
''' WIA scanner object to m_Caller.CallDemoFunc together with this form, while the Window, View,
''' File and Help items arrange MDI children, toggle the status bar, save the active child and show
''' the About box.
''' </summary>
Public Class frmMain

#Region "Main"

    ''' <summary>
    ''' Windows Forms and the COM-based scanner and file dialogs need a single-threaded apartment on
    ''' the UI thread.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Application.Run shows the form and pumps messages on this thread until the form closes
        ' or Application.Exit is called, so Main returns only then.
        Application.Run(New frmMain)
    End Sub

#End Region

    ''' <summary>
    ''' Created once in the constructor and not replaced anywhere in this class, so every TWAIN menu
    ''' item drives this same object, which is given txtLog and this form.
    ''' </summary>
    Private m_TwainScaner As TwainScaner
    ''' <summary>
    ''' WIA counterpart of m_TwainScaner, likewise created once and shared by all WIA menu items.
    ''' </summary>
    Private m_WiaScaner As WiaScaner
    ''' <summary>
    ''' Every scanner menu handler routes its call through this object's CallDemoFunc rather than
    ''' calling the scanner directly, passing this form and a delegate to the scanner method.
    ''' </summary>
    Private m_Caller As Caller

    ''' <summary>
    ''' Builds the designer controls first, then the scanner and caller objects, then hooks the menu
    ''' items that lack Handles clauses.
    ''' </summary>
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The scanners take txtLog, so they must be created after InitializeComponent, or they
        ' would receive Nothing.
        m_TwainScaner = New TwainScaner(txtLog, Me)
        m_WiaScaner = New WiaScaner(txtLog, Me)
        ' No menu handler can run before the form is shown by Application.Run, so m_Caller and
        ' both scanners always exist by the time any click reaches them.
        m_Caller = New Caller(True)

        ' These items have no Handles clause, so they are wired here; adding Handles to any of
        ' them as well would make its handler run twice per click.
        AddHandler mnuTwain_DS_SelDef.Click, AddressOf mnuTwain_DS_SelDef_Click
        AddHandler mnuTwain_DS_GetSrcNum.Click, AddressOf mnuTwain_DS_GetSrcNum_Click
        AddHandler mnuTwain_DS_Open.Click, AddressOf mnuTwain_DS_Open_Click
        AddHandler mnuTwain_DS_Close.Click, AddressOf mnuTwain_DS_Close_Click
        AddHandler mnuTwain_GetOSEStat.Click, AddressOf mnuTwain_GetOSEStat_Click
        AddHandler mnuTwain_ScanOpt.Click, AddressOf mnuTwain_ScanOpt_Click
        AddHandler mnuTwain_CorrectBC.Click, AddressOf mnuTwain_CorrectBC_Click
        AddHandler mnuWia_CreateObj.Click, AddressOf mnuWia_CreateObj_Click
        AddHandler mnuWia_SelDevUI.Click, AddressOf mnuWia_SelDevUI_Click
        AddHandler mnuWia_SelDevbyID.Click, AddressOf mnuWia_SelDevbyID_Click
        AddHandler mnuWia_DoTransUI.Click, AddressOf mnuWia_DoTransUI_Click
        AddHandler mnuWia_DoTrans.Click, AddressOf mnuWia_DoTrans_Click
        AddHandler mnuWia_DelObj.Click, AddressOf mnuWia_DelObj_Click
    End Sub


    ''' <summary>
    ''' Application.Exit closes every open form and stops the message loop, which makes
    ''' Application.Run in Main return.
    ''' </summary>
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Shows the About box modally with this form passed as owner, blocking until it is closed.
    ''' </summary>
    Private Sub DoShowAbout()
        Dim about As New frmAbout()
        about.ShowDialog(Me)
        ' A form shown with ShowDialog is only hidden when closed, not disposed, so it is disposed
        ' here to release its window handle and resources.
        about.Dispose()
    End Sub
    Private Sub mnuHelp_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp_About.Click
        DoShowAbout()
    End Sub

    '================ TWAIN ====================


    Private Sub mnuTwain_CreateObj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTwain_CreateObj.Click
        ' AddressOf binds to the object in m_TwainScaner at click time, so every TWAIN item works
        ' on the one scanner created in the constructor.
        m_Caller.CallDemoFunc(Me, AddressOf m_TwainScaner.Init)
    End Sub

    Private Sub mnuTwain_DS_SelSrcUI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTwain_DS_SelSrcUI.Click
        ' Each TWAIN handler follows the same pattern: a delegate to the matching m_TwainScaner
        ' method is built at click time and run by CallDemoFunc; the handlers hold no state and
        ' have no error handling of their own.
        m_Caller.CallDemoFunc(Me, AddressOf m_TwainScaner.SelectDataSourceUI)
    End Sub

    Private Sub mnuTwain_DS_BrowseSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTwain_DS_BrowseSel.Click
        m_Caller.CallDemoFunc(Me, AddressOf m_TwainScaner.SelectDataSourceByID)
    End Sub

    Private Sub mnuTwain_ScanUI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTwain_ScanUI.Click
        m_Caller.CallDemoFunc(Me, AddressOf m_TwainScaner.ScanUI)
    End Sub

    Private Sub mnuTwain_Scan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTwain_Scan.Click
        m_Caller.CallDemoFunc(Me, AddressOf m_TwainScaner.Scan)
    End Sub

    Private Sub mnuTwain_DelObj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTwain_DelObj.Click
        m_Caller.CallDemoFunc(Me, AddressOf m_TwainScaner.Uninit)
    End Sub

    ''' <summary>
    ''' This and the following TWAIN handlers are reached only through the AddHandler calls in the
    ''' constructor, so renaming one means updating its AddHandler line too.
    ''' </summary>
    Private Sub mnuTwain_DS_SelDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Caller.CallDemoFunc(Me, AddressOf m_TwainScaner.SelectDefaultDataSource)
    End Sub

    Private Sub mnuTwain_DS_GetSrcNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Caller.CallDemoFunc(Me, AddressOf m_TwainScaner.GetNumberOfSources)
    End Sub

    Private Sub mnuTwain_DS_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Caller.CallDemoFunc(Me, AddressOf m_TwainScaner.OpenDataSource)
    End Sub

    Private Sub mnuTwain_DS_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Caller.CallDemoFunc(Me, AddressOf m_TwainScaner.CloseDataSource)
    End Sub

    Private Sub mnuTwain_GetOSEStat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Caller.CallDemoFunc(Me, AddressOf m_TwainScaner.GetOSEStat)
    End Sub

    Private Sub mnuTwain_ScanOpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Caller.CallDemoFunc(Me, AddressOf m_TwainScaner.GetSetScanOpt)
    End Sub

    Private Sub mnuTwain_CorrectBC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Caller.CallDemoFunc(Me, AddressOf m_TwainScaner.CorrectBrightnessContrast)
    End Sub

    '================ WIA ====================

    Private Sub mnuWia_CreateObj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The WIA handlers mirror the TWAIN ones, each passing a method of the single m_WiaScaner
        ' to CallDemoFunc, and all of them are wired by AddHandler in the constructor.
        m_Caller.CallDemoFunc(Me, AddressOf m_WiaScaner.Init)
    End Sub

    Private Sub mnuWia_SelDevUI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Caller.CallDemoFunc(Me, AddressOf m_WiaScaner.SelectDataSourceUI)
    End Sub

    Private Sub mnuWia_SelDevbyID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Caller.CallDemoFunc(Me, AddressOf m_WiaScaner.SelectDataSourceByID)
    End Sub

    Private Sub mnuWia_DoTransUI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Caller.CallDemoFunc(Me, AddressOf m_WiaScaner.ScanUI)
    End Sub

    Private Sub mnuWia_DoTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Caller.CallDemoFunc(Me, AddressOf m_WiaScaner.Scan)
    End Sub

    Private Sub mnuWia_DelObj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_Caller.CallDemoFunc(Me, AddressOf m_WiaScaner.Uninit)
    End Sub

    '================ Window / View ====================

    Private Sub mnuWindow_Cascade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindow_Cascade.Click
        ' LayoutMdi rearranges only this form's MDI child windows; with no children open it has
        ' nothing to move.
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub mnuWindow_HorTile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindow_HorTile.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub mnuWindow_VerTile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindow_VerTile.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub mnuWindow_ArrangeIcons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindow_ArrangeIcons.Click
        ' ArrangeIcons lines up only the minimized child windows; restored or maximized ones keep
        ' their place.
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub mnuView_Statusbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView_Statusbar.Click
        stbMain.Visible = Not stbMain.Visible
        ' The check mark is read back from stbMain after the toggle, so menu and status bar stay
        ' in step even if they started out of sync.
        mnuView_Statusbar.Checked = stbMain.Visible
    End Sub


    Private Sub mnuFile_Save_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFile_Save.Click
        Try
            ' With no open child, ActiveMdiChild is Nothing and the call below fails; a
            ' non-frmChild child fails the cast. Both end in the error box. The scanners open
            ' ScanerDemo's frmChild.
            Dim child As ScanerDemo.frmChild = CType(Me.ActiveMdiChild, ScanerDemo.frmChild)
            child.SaveToFile()
        Catch ex As Exception
            ' Only the exception's message reaches the user, through Common.ErrorBox with this
            ' form passed in; the stack trace is not shown.
            Common.ErrorBox(Me, ex.Message)
        End Try
    End Sub
End Class
