''' <summary>
''' Tip pager of the first-steps pages: shows one tip (title and text) at a time. ShowNext and
''' ShowPrev move within the tips and return False at either end, so the caller changes the tab.
''' IndexChanged tells the page which tip is shown.
''' </summary>
Public Class TipsAndTricks
    Inherits System.Windows.Forms.UserControl

    Public Event IndexChanged(ByVal NewIndex As Integer)

    Private ReadOnly m_lstTips As New List(Of KeyValuePair(Of String, String))
    Private m_iIndex As Integer = -1
    Private ReadOnly m_lblTitle As Label
    Private ReadOnly m_lblText As Label

    Public Sub New()
        m_lblText = New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(4)}
        m_lblTitle = New Label With {.Dock = DockStyle.Top, .Height = 24, .Padding = New Padding(4, 4, 4, 0)}
        m_lblTitle.Font = New Font(Me.Font.FontFamily, 10, FontStyle.Bold)
        Controls.Add(m_lblText)
        Controls.Add(m_lblTitle)
        BackColor = Color.White
        Size = New Size(500, 93)
    End Sub

    Public Sub ClearTips()
        m_lstTips.Clear()
        m_iIndex = -1
        m_lblTitle.Text = ""
        m_lblText.Text = ""
    End Sub

    Public Sub InsertTip(ByVal strTitle As String, ByVal strText As String)
        m_lstTips.Add(New KeyValuePair(Of String, String)(strTitle, strText))
    End Sub

    Public Sub ShowFirstTip()
        If m_lstTips.Count > 0 Then ShowTip(0)
    End Sub

    Public Function ShowNext() As Boolean
        If m_iIndex + 1 >= m_lstTips.Count Then Return False
        ShowTip(m_iIndex + 1)
        Return True
    End Function

    Public Function ShowPrev() As Boolean
        If m_iIndex <= 0 Then Return False
        ShowTip(m_iIndex - 1)
        Return True
    End Function

    Private Sub ShowTip(ByVal iIndex As Integer)
        m_iIndex = iIndex
        m_lblTitle.Text = m_lstTips(iIndex).Key
        m_lblText.Text = m_lstTips(iIndex).Value
        RaiseEvent IndexChanged(iIndex)
    End Sub
End Class
