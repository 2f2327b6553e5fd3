' Stand-in for USBSwitchCmd.exe, the command line tool of the USB switch between the computer and the
' camera, which 013 (SceyeRegisterApp) starts beside the exe in factory mode after it wrote a new serial
' number: "USBSwitchCmd 1" cuts the camera's USB port, "USBSwitchCmd 0" joins it again, so that the
' camera enumerates anew. The switch's state is kept in the file USBSwitchCmd.state in %TEMP%; the
' WMI stand-in (stubs/WmiUsbDevices) lists no camera while the port is cut.
Module Program

    ''' <summary>The file that holds the switch's state ("1" cut, "0" joined); shared with stubs/WmiUsbDevices.</summary>
    Public Function StateFile() As String
        Dim temp As String = Environment.GetEnvironmentVariable("TEMP")
        If String.IsNullOrEmpty(temp) Then temp = IO.Path.GetTempPath()
        Return IO.Path.Combine(temp, "USBSwitchCmd.state")
    End Function

    Function Main(args As String()) As Integer
        If args.Length <> 1 OrElse (args(0) <> "0" AndAlso args(0) <> "1") Then
            Console.Error.WriteLine("usage: USBSwitchCmd 1|0   (1 cuts the camera's USB port, 0 joins it again)")
            Return 2
        End If
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(StateFile()))
        IO.File.WriteAllText(StateFile(), args(0))
        Console.WriteLine(If(args(0) = "1", "USB port cut", "USB port joined"))
        Return 0
    End Function

End Module
