''' <summary>
''' Builds a 101-entry color table for percentages 0 to 100, read through the default indexer.
''' Entries 0–50 are green (0,128,0). Entries 51–75 raise red and green toward yellow, so 75 gives
''' (254,255,0). Entries 76–100 lower green until 100 is pure red, since 24×10.625 = 255. Any other
''' index throws.
''' </summary>
Public Class clsWarnColor

    Private m_lstColors As List(Of Color)

    Public Sub New()

        m_lstColors = New List(Of Color)

        For i As Integer = 0 To 100 Step 1
            If i <= 50 Then
                m_lstColors.Add(Color.FromArgb(255, 0, 128, 0))
            ElseIf i > 50 And i <= 75 Then
                Dim iPassAnteil As Integer = (i - 51) * (254.0 / (200 - 152))
                m_lstColors.Add(Color.FromArgb(255, iPassAnteil * 2, 128 + iPassAnteil, 0))
            ElseIf i > 75 Then
                Dim iPassAnteil As Integer = (i - 76) * (255.0 / (200 - 176))
                m_lstColors.Add(Color.FromArgb(255, 255, 255 - iPassAnteil, 0))
            End If
        Next
    End Sub
    Default Public ReadOnly Property GetWarnColor(iPercent As Integer) As Color

        Get
            Return m_lstColors(iPercent)
        End Get
    End Property


End Class
