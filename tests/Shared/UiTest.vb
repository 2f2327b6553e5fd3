' Helpers shared by the Visual Basic test projects: pump the message loop and answer the modal
' windows (message boxes and dialogs) that a job opens, as a user would.
Imports System.Collections.Generic
Imports System.Linq

Public Module UiTest

    ''' <summary>Processes pending window messages for about the given time.</summary>
    Public Sub Pump(Optional milliseconds As Integer = 100)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < until
    End Sub

    ''' <summary>Pumps messages until the condition holds or the time runs out; returns the condition.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional milliseconds As Integer = 10000) As Boolean
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        Do Until condition()
            If Now > until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Answers the next modal window that opens after this call (a message box or a dialog) by clicking
    ''' its button whose text contains <paramref name="buttonText"/>; with <paramref name="handle"/>
    ''' the window is handed to that action instead. Returns a list that receives the window's text
    ''' and the texts of its labels once it was answered.
    ''' </summary>
    Public Function AnswerNextWindow(buttonText As String, Optional handle As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim known As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If known.Contains(f) OrElse Not f.Visible OrElse Not f.Modal Then Continue For
                    t.Stop()
                    seen.Add(f.Text)
                    seen.AddRange(AllControls(f).Where(Function(c) TypeOf c Is Label).Select(Function(c) c.Text))
                    If handle IsNot Nothing Then
                        handle(f)
                    Else
                        Dim b As Button = AllControls(f).OfType(Of Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "").IndexOf(buttonText, StringComparison.OrdinalIgnoreCase) >= 0)
                        If b IsNot Nothing Then b.PerformClick() Else f.Close()
                    End If
                    t.Dispose()
                    Exit Sub
                Next
            End Sub
        t.Start()
        Return seen
    End Function

    ''' <summary>The control and all controls inside it.</summary>
    Public Function AllControls(root As Control) As IEnumerable(Of Control)
        Dim list As New List(Of Control)
        For Each c As Control In root.Controls
            list.Add(c)
            list.AddRange(AllControls(c))
        Next
        Return list
    End Function

    ''' <summary>A new empty folder under the temporary folder.</summary>
    Public Function NewTempFolder() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "suite-test-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

End Module
