''' <summary>
''' Main window: one TimingChart filling the window, which shows the timing entries that TorriMex
''' writes to the registry while this viewer keeps its heartbeat fresh.
''' </summary>
Public Class Form1
    Inherits Form

    Friend WithEvents TimingChart1 As New TimingChart With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "TimingViewer"
        ClientSize = New Size(800, 400)
        Controls.Add(TimingChart1)
    End Sub

End Class
