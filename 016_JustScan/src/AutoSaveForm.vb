''' <summary>
''' Shows and hides a progress form, setting an integer flag (1 after Show, 0 after Hide) that
''' isShown returns, and resets the bar to zero on each Show.
''' </summary>
Public Class AutoSaveForm
    Private mBShown As Integer = 0
    Public Shadows Sub Show()
        SetP(0)
        MetroProgressBar1.Value = 0
        MyBase.Show()
        mBShown = 1
    End Sub

    Public Shadows Sub Hide()
        MyBase.Hide()
        mBShown = 0
    End Sub

    Public Function isShown() As Integer
        Return mBShown
    End Function

    ''' <summary>
    ''' Ignores the call when currentTime exceeds maxTime; otherwise it sets the range before the
    ''' value, e.g. 30 of 60 gives a percentage of 50.
    ''' </summary>
    Public Sub SetProgress(ByVal currentTime As Integer, ByVal maxTime As Integer)
        If currentTime <= maxTime Then
            MetroProgressBar1.Maximum = maxTime
            MetroProgressBar1.Value = currentTime
            Dim p As Integer = CInt((currentTime * 100) / maxTime)
            SetP(p)
        End If
    End Sub

    Private Sub SetP(ByVal p As Integer)
    End Sub

End Class
