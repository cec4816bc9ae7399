Imports System.Collections.Generic
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Shared helpers for the tests of the VB demo: one UI thread for every form, the real main
''' window, and modal dialogs answered from a timer so that no test can hang.
''' </summary>
Public Module TestSupport

    Private ReadOnly s_Work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private s_Thread As Thread

    ''' <summary>
    ''' Runs body on the single STA thread that owns every form of the tests and rethrows what it
    ''' throws. Fails after timeoutSeconds (the UI thread is then left to finish on its own).
    ''' </summary>
    Public Sub RunUI(ByVal body As Action, Optional ByVal timeoutSeconds As Integer = 60)
        SyncLock s_Work
            If s_Thread Is Nothing Then
                s_Thread = New Thread(Sub()
                                          For Each work As Action In s_Work.GetConsumingEnumerable()
                                              work()
                                          Next
                                      End Sub)
                s_Thread.IsBackground = True
                s_Thread.SetApartmentState(ApartmentState.STA)
                s_Thread.Start()
            End If
        End SyncLock
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim(False)
        s_Work.Add(Sub()
                       Try
                           body()
                       Catch ex As Exception
                           failure = ex
                       Finally
                           done.Set()
                       End Try
                   End Sub)
        If Not done.Wait(TimeSpan.FromSeconds(timeoutSeconds)) Then
            Throw New TimeoutException("The UI work did not finish within " & timeoutSeconds & " s.")
        End If
        If failure IsNot Nothing Then
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        End If
    End Sub

    ''' <summary>Creates and shows the program's main window; its Load creates the first page.</summary>
    Public Function StartMain() As frmMain
        Dim main As New frmMain()
        main.Show()
        Pump()
        Return main
    End Function

    ''' <summary>Runs body on the UI thread with a fresh main window, closed afterwards.</summary>
    Public Sub WithMain(ByVal body As Action(Of frmMain))
        RunUI(Sub()
                  Dim main As frmMain = StartMain()
                  Try
                      body(main)
                  Finally
                      CloseMain(main)
                  End Try
              End Sub)
    End Sub

    ''' <summary>Closes the main window, as File > Exit does.</summary>
    Public Sub CloseMain(ByVal main As frmMain)
        If Not main.IsDisposed Then main.Close()
        Pump()
    End Sub

    ''' <summary>Lets the window handle the messages that are waiting, for about ms milliseconds.</summary>
    Public Sub Pump(Optional ByVal ms As Integer = 50)
        Dim until As DateTime = DateTime.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Thread.Sleep(5)
        Loop While DateTime.Now < until
    End Sub

    ''' <summary>
    ''' What a watched dialog was: its caption, the text of a message box, and any failure of the
    ''' action run on it.
    ''' </summary>
    Public Class DialogWatch
        Public Form As Form
        Public Caption As String
        Public Message As String
        Public Failure As Exception

        Public ReadOnly Property Seen() As Boolean
            Get
                Return Form IsNot Nothing
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Arms a timer: the next form that opens after this call gets answer(form) run on it while it
    ''' is modal. If answer leaves it open, it is cancelled after closeAfterMs; if no form opens
    ''' within waitMs, the timer stops. Chain dialogs by calling OnDialog again inside answer.
    ''' </summary>
    Public Function OnDialog(ByVal answer As Action(Of Form), Optional ByVal waitMs As Integer = 10000, Optional ByVal closeAfterMs As Integer = 5000) As DialogWatch
        Dim watch As New DialogWatch()
        Dim before As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim started As DateTime = DateTime.Now
        Dim answeredAt As DateTime
        Dim timer As New System.Windows.Forms.Timer()
        timer.Interval = 50
        AddHandler timer.Tick, Sub()
                                   If watch.Form Is Nothing Then
                                       For Each f As Form In Application.OpenForms
                                           If Not before.Contains(f) AndAlso f.Visible Then
                                               watch.Form = f
                                               Exit For
                                           End If
                                       Next
                                       If watch.Form Is Nothing Then
                                           If (DateTime.Now - started).TotalMilliseconds > waitMs Then timer.Dispose()
                                           Return
                                       End If
                                       watch.Caption = watch.Form.Text
                                       watch.Message = MessageText(watch.Form)
                                       answeredAt = DateTime.Now
                                       Try
                                           answer(watch.Form)
                                       Catch ex As Exception
                                           watch.Failure = ex
                                       End Try
                                   ElseIf watch.Form.IsDisposed OrElse Not watch.Form.Visible Then
                                       timer.Dispose()
                                   ElseIf (DateTime.Now - answeredAt).TotalMilliseconds > closeAfterMs Then
                                       watch.Form.DialogResult = DialogResult.Cancel
                                       watch.Form.Close()
                                   End If
                               End Sub
        timer.Start()
        Return watch
    End Function

    ''' <summary>Presses the button of dialog whose text (without its mnemonic &amp;) is text.</summary>
    Public Sub PressButton(ByVal dialog As Form, ByVal text As String)
        Controls(Of Button)(dialog).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    ''' <summary>The text of a message box (Mono draws it from a private field), or Nothing.</summary>
    Public Function MessageText(ByVal f As Form) As String
        Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If field Is Nothing Then Return Nothing
        Return CStr(field.GetValue(f))
    End Function

    ''' <summary>
    ''' Answers a file chooser: types path into its file name box and presses its Open/Save button.
    ''' </summary>
    Public Sub ChooseFile(ByVal chooser As Form, ByVal path As String)
        Dim nameBox As ComboBox = Controls(Of ComboBox)(chooser).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        nameBox.Text = path
        Dim button As Button = Controls(Of Button)(chooser).First(Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save")
        button.PerformClick()
    End Sub

    ''' <summary>Every control of type T inside parent, depth first.</summary>
    Public Function Controls(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(DirectCast(c, T))
            found.AddRange(Controls(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>Clicks a toolbar button the way the toolbar does (raises ButtonClick).</summary>
    Public Sub ClickButton(ByVal button As ToolBarButton)
        Dim onClick As MethodInfo = GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        onClick.Invoke(button.Parent, New Object() {New ToolBarButtonClickEventArgs(button)})
    End Sub

    ''' <summary>Reads a private field or property of obj (e.g. frmMain's m_Pages or SelectedPage).</summary>
    Public Function Member(ByVal obj As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim t As Type = obj.GetType()
        While t IsNot Nothing
            Dim field As FieldInfo = t.GetField(name, flags)
            If field IsNot Nothing Then Return field.GetValue(obj)
            Dim prop As PropertyInfo = t.GetProperty(name, flags)
            If prop IsNot Nothing Then Return prop.GetValue(obj, Nothing)
            t = t.BaseType
        End While
        Throw New MissingMemberException(obj.GetType().Name, name)
    End Function

    ''' <summary>The page in the main window's selected tab.</summary>
    Public Function SelectedPage(ByVal main As frmMain) As AxImagesLib.AxPage
        Return DirectCast(Member(main, "SelectedPage"), AxImagesLib.AxPage)
    End Function

    ''' <summary>The view in the main window's selected tab.</summary>
    Public Function SelectedViewer(ByVal main As frmMain) As AxAxImagesLib.AxAxView
        Return DirectCast(main.tabControl.SelectedTab.Controls(0), AxAxImagesLib.AxAxView)
    End Function

    ''' <summary>The pixel at x, y as the page's GetPixel gives it.</summary>
    Public Function Pixel(ByVal page As AxImagesLib.AxPage, ByVal x As Integer, ByVal y As Integer) As UInteger
        Dim value As UInteger
        page.GetPixel(x, y, value)
        Return value
    End Function

    ''' <summary>A new empty folder for files a test writes.</summary>
    Public Function TempFolder() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "AxImages.Tests." & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

End Module
