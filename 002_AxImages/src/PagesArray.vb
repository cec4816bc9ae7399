Option Strict On

Public Class PagesArray
	Private m_Pages As ArrayList

	Public Sub New()
		m_Pages = New ArrayList
	End Sub

	Public Sub New(ByVal img As AxImagesLib.AxImage)
		m_Pages = New ArrayList
		LoadFromImage(img)
	End Sub

	''' <summary>
	''' Copies all pages from given image into
	''' internal array. The existing contexts are
	''' destroyed.
	''' </summary>
	''' <param name="img">The source image</param>
	Public Sub LoadFromImage(ByVal img As AxImagesLib.AxImage)
		Dim vPage As AxImagesLib.AxPage
		Clear()
		Dim pagesCount As Integer = img.PagesCount
		While pagesCount > 0
			'if page successfully removed add it to list
			vPage = Nothing
			' Index 0 is always taken, so the pages keep their source order. PagesCount is
			' read again after each removal, and the loop stops when none are left.
			img.RemovePage(vPage, 0)
			' A page the image does not return is skipped.
			If Not vPage Is Nothing Then
				m_Pages.Add(vPage)
			End If
			pagesCount = img.PagesCount
		End While
	End Sub

	''' <summary>
	''' If index equal -1 will add to the end of list
	''' otherwise insert page to given index. Boundary
	''' index value is silently ignored
	''' </summary>
	Public Sub Add(ByVal page As AxImagesLib.AxPage, ByVal index As Integer)
		' ArrayList.Insert accepts indices from 0 up to Length.
		If (index = -1) Then
			'add to the end
			m_Pages.Add(page)
		ElseIf index >= 0 And index <= m_Pages.Count Then
			'insert at index
			m_Pages.Insert(index, page)
		End If
	End Sub

	Public Sub Add(ByVal page As AxImagesLib.AxPage)
		Me.Add(page, -1)
	End Sub

	Function Del(ByVal index As Integer) As Boolean
		If (index < 0) Or (index >= m_Pages.Count) Then
			Del = False
			Exit Function
		End If
		' The COM reference is released before the list entry goes. An out-of-range index
		' returns False and changes nothing.
		If System.Runtime.InteropServices.Marshal.IsComObject(m_Pages.Item(index)) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(DirectCast(m_Pages.Item(index), AxImagesLib.AxPage))
		m_Pages.RemoveAt(index)
		Del = True
	End Function

	Sub DelAll()
		While m_Pages.Count > 0
			' Deleting from the end means no remaining items shift.
			Del(m_Pages.Count - 1)
		End While
	End Sub

	Public Sub Replace(ByVal page As AxImagesLib.AxPage, ByVal index As Integer)
		Del(index)
		Add(page, index)
	End Sub

	''' <summary>
	''' destroys all pages and clears array
	''' </summary>
	Sub Clear()
		If Not m_Pages Is Nothing And m_Pages.Count > 0 Then
			For i As Integer = 0 To m_Pages.Count - 1
				' Always index 0, because each RemoveAt shifts the rest down. The count is
				' fixed when the loop starts.
				If System.Runtime.InteropServices.Marshal.IsComObject(m_Pages(0)) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_Pages(0))
				m_Pages.RemoveAt(0)
			Next
		End If
	End Sub

	''' <summary>
	''' returns the Pages(index) if exists or Nothing if index out of range
	''' </summary>
	Default Public Property Item(ByVal index As Integer) As AxImagesLib.AxPage
		Get
			' An out-of-range index returns Nothing instead of throwing.
			If index < 0 Or index >= m_Pages.Count Then
				Item = Nothing
			Else
				Return DirectCast(m_Pages.Item(index), AxImagesLib.AxPage)
			End If
		End Get
		Set(ByVal Value As AxImagesLib.AxPage)
			' An out-of-range index is ignored.
			If index < 0 Or index >= m_Pages.Count Then
				Exit Property
			End If
			m_Pages(index) = Value
		End Set
	End Property

	''' <summary>
	''' returns the number of stored pages
	''' </summary>
	Public ReadOnly Property Length() As Integer
		Get
			Return m_Pages.Count
		End Get
	End Property
End Class
