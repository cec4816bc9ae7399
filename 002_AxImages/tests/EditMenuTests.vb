Imports Xunit

''' <summary>The Edit menu (undo history, page cut/copy/paste/remove) and its toolbar buttons.</summary>
Public Class EditMenuTests

    <Fact>
    Public Sub UndoRedo_RestoreThePageAndToggleTheItems()
        WithMain(Sub(main)
            ' A fresh page has no history, so Undo starts disabled.
            Assert.False(main.mnuEdit_undo.Enabled)
            main.mnuImage_Adj_Invert.PerformClick()
            Dim inverted As UInteger = Pixel(SelectedPage(main), 0, 0) And &HFFFFFFUI
            ' Inverting &HCCFFCC per channel gives &H330033: FF-CC is 33 and FF-FF is 00; the mask
            ' drops the top byte.
            Assert.Equal(&H330033UI, inverted)
            Assert.True(main.mnuEdit_undo.Enabled AndAlso main.tlbbtnUndo.Enabled)

            main.mnuEdit_undo.PerformClick()
            Assert.Equal(&HCCFFCCUI, Pixel(SelectedPage(main), 0, 0) And &HFFFFFFUI)
            ' With the single step undone nothing is left to undo, while Redo and its toolbar
            ' button turn on.
            Assert.False(main.mnuEdit_undo.Enabled)
            Assert.True(main.mnuEdit_Redo.Enabled AndAlso main.tlbbtnRedo.Enabled)

            main.mnuEdit_Redo.PerformClick()
            Assert.Equal(inverted, Pixel(SelectedPage(main), 0, 0) And &HFFFFFFUI)
            Assert.False(main.mnuEdit_Redo.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub Undo_KeepsAtMostTenSnapshots()
        WithMain(Sub(main)
            For i As Integer = 1 To 12
                main.mnuImage_Adj_Invert.PerformClick()
            Next
            Dim steps As Integer = 0
            ' The steps < 20 bound ends the loop should Undo stay enabled.
            While main.mnuEdit_undo.Enabled AndAlso steps < 20
                ' Clicks the toolbar button, so the count also shows it walks the same history as
                ' the menu item.
                ClickButton(main.tlbbtnUndo)
                steps += 1
            End While
            ' Snapshots of the states after inversions 3 through 12 make ten, and going from the
            ' 12th back to the 3rd takes nine undo steps.
            Assert.Equal(9, steps)
            ' 12 inversions leave the page as it started; the oldest kept snapshot is after 3.
            Assert.Equal(&H330033UI, Pixel(SelectedPage(main), 0, 0) And &HFFFFFFUI)
        End Sub)
    End Sub

    <Fact>
    Public Sub CopyPasteCutRemove_Menu()
        WithMain(Sub(main)
            ' PerformSelect raises the menu's Select, as opening it would, before the items'
            ' Enabled states are read.
            main.mnuEdit.PerformSelect()
            Assert.False(main.mnuEdit_Paste.Enabled)
            main.mnuEdit_Copy.PerformClick()
            main.mnuEdit.PerformSelect()
            Assert.True(main.mnuEdit_Paste.Enabled)
            main.mnuEdit_Paste.PerformClick()
            ' Two pastes from one copy add two tabs, numbered on from Page 1.
            main.mnuEdit_Paste.PerformClick()
            Assert.Equal({"Page 1", "Page 2", "Page 3"}, main.tabControl.TabPages.Cast(Of TabPage)().Select(Function(t) t.Text))
            ' m_Pages is read through Member by its private field name; index 2 is the second
            ' pasted copy.
            Assert.Equal(&HCCFFCCUI, Pixel(DirectCast(Member(main, "m_Pages"), PagesArray)(2), 0, 0) And &HFFFFFFUI)

            main.tabControl.SelectedIndex = 0
            Pump()
            ' Inverting page 1 before cutting it marks it, so the later paste at index 2 is known
            ' to be that page.
            main.mnuImage_Adj_Invert.PerformClick()
            main.mnuEdit_Cut.PerformClick()
            Assert.Equal({"Page 1", "Page 2"}, main.tabControl.TabPages.Cast(Of TabPage)().Select(Function(t) t.Text))
            main.mnuEdit_Paste.PerformClick()
            Assert.Equal(3, main.tabControl.TabPages.Count)
            Assert.Equal(&H330033UI, Pixel(DirectCast(Member(main, "m_Pages"), PagesArray)(2), 0, 0) And &HFFFFFFUI)

            main.mnuEdit_Remove.PerformClick()
            Assert.Equal(2, main.tabControl.TabPages.Count)
            ' Remove must shrink the tab control and m_Pages alike.
            Assert.Equal(2, DirectCast(Member(main, "m_Pages"), PagesArray).Length)
        End Sub)
    End Sub

    ' A pasted page's tab is selected; after a cut, the tab that moves in shows its page and its own Undo.
    <Fact>
    Public Sub PasteSelectsTheNewTab_CutShowsTheNextWithItsUndo()
        WithMain(Sub(main)
            main.mnuEdit_Copy.PerformClick()
            main.mnuEdit_Paste.PerformClick()
            Pump()
            ' The pasted page's tab, index 1, is the one selected.
            Assert.Equal(1, main.tabControl.SelectedIndex)
            Assert.True(main.tabControl.TabPages(1).Visible)
            main.mnuImage_Adj_Invert.PerformClick()

            main.tabControl.SelectedIndex = 0
            Pump()
            ' Page 1 was never edited, so Undo is off here although page 2 has history.
            Assert.False(main.mnuEdit_undo.Enabled)
            main.mnuEdit_Cut.PerformClick()
            Pump()
            Assert.True(main.tabControl.TabPages(0).Visible)
            ' After the cut the former page 2 sits at index 0 and brings its inversion's Undo.
            Assert.True(main.mnuEdit_undo.Enabled)
            main.mnuEdit_undo.PerformClick()
            Assert.Equal(&HCCFFCCUI, Pixel(SelectedPage(main), 0, 0) And &HFFFFFFUI)
        End Sub)
    End Sub

    <Fact>
    Public Sub CopyPasteCutRemove_Toolbar()
        WithMain(Sub(main)
            ' The menu sequence through toolbar buttons: tab counts run 1, 2, 1, 3, 2.
            ClickButton(main.tlbbtnCopy)
            ClickButton(main.tlbbtnPaste)
            Assert.Equal(2, main.tabControl.TabPages.Count)
            ClickButton(main.tlbbtnCut)
            Assert.Equal(1, main.tabControl.TabPages.Count)
            ClickButton(main.tlbbtnPaste)
            ClickButton(main.tlbbtnPaste)
            Assert.Equal(3, main.tabControl.TabPages.Count)
            ClickButton(main.tlbbtnDelete)
            Assert.Equal(2, main.tabControl.TabPages.Count)
        End Sub)
    End Sub

    <Fact>
    Public Sub RemovingTheLastPage_ThenCopy_ShowsTheEmptyImageError()
        WithMain(Sub(main)
            main.mnuEdit_Remove.PerformClick()
            Assert.Equal(0, main.tabControl.TabPages.Count)
            ' The watch is set before the click since the message box opens inside it.
            Dim box As DialogWatch = OnDialog(Sub(d) PressButton(d, "OK"))
            main.mnuEdit_Copy.PerformClick()
            Assert.Equal("Can't copy page because the image is empty!", box.Message)
        End Sub)
    End Sub

    <Fact>
    Public Sub RemovePage_AfterPaste_RemovesEveryTab()
        WithMain(Sub(main)
            main.mnuEdit_Copy.PerformClick()
            main.mnuEdit_Paste.PerformClick()
            Pump()
            ' Pump after each removal lets the tab change settle before the next Remove acts on
            ' the newly selected page.
            main.mnuEdit_Remove.PerformClick()
            Pump()
            main.mnuEdit_Remove.PerformClick()
            Pump()
            Assert.Equal(0, main.tabControl.TabPages.Count)
        End Sub)
    End Sub

End Class
