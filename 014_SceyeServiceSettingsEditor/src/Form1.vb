' Edits the settings of a COM server that is created by ProgID when the form loads. The server
' returns its settings as one JSON object, and each top-level property is shown as a name/value
' row in the grid. Every edit, added value or dialog result is sent back as a one-property
' "setting" command, and then the whole grid is reloaded from the server. The m_bInitialized flag
' separates edits made by the user from rows filled in by code, so that loading the grid does not
' send commands back.
Imports Newtonsoft.Json.Linq

Public Class Form1
    ''' <summary>
    ''' Declared without a type, so it is a late-bound Object and each server call is resolved at
    ''' run time. It stays Nothing until Load creates it.
    ''' </summary>
    Public m_Server

    ''' <summary>
    ''' False while the grid is being filled by code. CellValueChanged forwards a change only while
    ''' this is True.
    ''' </summary>
    Private m_bInitialized As Boolean

    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            RefreshDatagridView()
        End If
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_bInitialized = False

        Me.Text = "Editor für Sceye Service Einstellungen"

        'Breiten der Spalten
        DataGridView1.Columns(0).Width = 400
        ' The value column takes the remaining width less 20. For example, a grid 1000 wide gives
        ' a value column of 580.
        DataGridView1.Columns(1).Width = (DataGridView1.Width - 400) - 20

        'Spaltenüberschriften setzen
        DataGridView1.Columns(0).HeaderText = "Einstellung"
        DataGridView1.Columns(1).HeaderText = "Wert"

        'Formatierung für Spaltenüberschriften
        Dim columnHeaderStyle As New DataGridViewCellStyle()

        columnHeaderStyle.BackColor = Color.FromArgb(255, 20, 200, 200)
        columnHeaderStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        columnHeaderStyle.Font = New Font("Segoe UI", 16, FontStyle.Bold)
        DataGridView1.Columns(0).HeaderCell.Style = columnHeaderStyle
        DataGridView1.Columns(1).HeaderCell.Style = columnHeaderStyle

        DataGridView1.Columns(0).ReadOnly = True
        DataGridView1.Columns(1).ReadOnly = False

        DataGridView1.EditMode = DataGridViewEditMode.EditOnEnter
        DataGridView1.ScrollBars = ScrollBars.Vertical
        DataGridView1.Font = New Font("Courier New", 12, FontStyle.Regular)

        ' CreateObject late-binds to the registered ProgID, and RefreshDatagridView depends on it.
        m_Server = CreateObject("SC_sceye_service.SceyeServer")

        System.Threading.Thread.Sleep(500)
        RefreshDatagridView()

        'DataGridView auf DoubleBuffered setzen, um Flickering zu vermeiden
        Dim dataGridViewType As Type = DataGridView1.[GetType]()
        ' DoubleBuffered is a non-public instance property, so it can only be set through
        ' reflection with these binding flags.
        Dim DoubleBufferedProperty As System.Reflection.PropertyInfo = dataGridViewType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        DoubleBufferedProperty.SetValue(DataGridView1, True, Nothing)

        'Prüfen, ob das Programm mit /A gestartet wurde
        If My.Application.CommandLineArgs.Count > 0 AndAlso My.Application.CommandLineArgs(0) = "/A" Then
            ' The trapezoid button is shown only when the first command-line argument equals "/A".
            Button2.Visible = True
        End If

        ' Edits are forwarded to the server only from this point on.
        m_bInitialized = True
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_Server IsNot Nothing Then
            m_Server = Nothing
        End If
    End Sub

    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Uses the same width formula as Load, so the value column keeps filling the form as it
        ' resizes.
        DataGridView1.Columns(0).Width = 400
        DataGridView1.Columns(1).Width = (DataGridView1.Width - 400) - 20
    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        Dim oRow As DataGridViewRow
        Dim sJson As String
        Dim iRet As Integer

        ' Ignores the value changes raised while the grid is being set up or filled by code.
        If Not m_bInitialized Then
            Exit Sub
        End If

        oRow = DataGridView1.Rows(e.RowIndex)
        ' For a row with "Foo" and "5", this sends {"cmd":"setting","Foo":"5"}.
        sJson = BuildSettingCommand(oRow.Cells(0).Value, oRow.Cells(1).Value)
        iRet = -1
        ' iRet is passed in as -1 and is not checked after the call.
        m_Server.SetJsonCommand(sJson, iRet)
        ' Reloads so the grid shows the values as the service reports them after the change; deferred
        ' until the grid has finished its own event, as clearing its rows inside it crashes.
        BeginInvoke(New MethodInvoker(AddressOf RefreshDatagridView))
    End Sub

    Private Function BuildSettingCommand(ByVal oName As Object, ByVal oValue As Object) As String
        Dim jCommand As New JObject()
        jCommand.Add("cmd", "setting")
        ' Convert.ToString turns Nothing into an empty string. A setting named "cmd" would replace
        ' the command key.
        jCommand(Convert.ToString(oName)) = Convert.ToString(oValue)
        Return jCommand.ToString(Newtonsoft.Json.Formatting.None)
    End Function

    Private Sub RefreshDatagridView()
        ' Turns forwarding off, so that adding rows and values below does not send commands back.
        m_bInitialized = False

        Me.SuspendLayout()
        DataGridView1.SuspendLayout()

        DataGridView1.Rows.Clear()

        Dim sJson As String = ""
        Dim iRet As Integer = -1
        ' sJson is filled in by the call. If it stays empty, the grid is left without rows.
        m_Server.GetJsonInformation("ServiceSettings", sJson, iRet)

        Dim oJson As JObject
        Dim oRow As DataGridViewRow
        Dim oToken As JToken
        Dim iRow As Integer

        If sJson.Length > 0 Then
            ' The reply must be a JSON object, because each child is read as a property.
            oJson = JObject.Parse(sJson)
            For Each oToken In oJson.Children
                iRow = DataGridView1.Rows.Add
                oRow = DataGridView1.Rows(iRow)
                ' For a plain property name, the token path is the name itself. The value's
                ' ToString gives string values without quotes.
                oRow.Cells(0).Value = oToken.Path
                oRow.Cells(1).Value = oToken.First.ToString
            Next
        End If

        DataGridView1.ResumeLayout()
        Me.ResumeLayout()
        m_bInitialized = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim oForm As frmAddValue
        Dim sJson As String
        Dim iRet As Integer

        oForm = New frmAddValue

        oForm.StartPosition = FormStartPosition.CenterParent
        ' The dialog is modal, so m_bOK is read only after the dialog has closed.
        oForm.ShowDialog(Me)

        If oForm.m_bOK Then
            ' TextBox1 supplies the setting name and TextBox2 supplies its value.
            sJson = BuildSettingCommand(oForm.TextBox1.Text, oForm.TextBox2.Text)
            iRet = -1
            m_Server.SetJsonCommand(sJson, iRet)
            RefreshDatagridView()
        End If

        Try
            oForm.Close()
            oForm.Dispose()
            oForm = Nothing
        Catch ex As Exception
            'Für den Fall, dass es doch einen Fehler gibt ...
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim oRow As DataGridViewRow
        Dim dataGridViewRowNew As DataGridViewRow
        Dim iRowIndex As Integer
        Dim oForm As frmEditTrapezoid
        Dim sJson As String
        Dim iRet As Integer

        oForm = New frmEditTrapezoid

        ' Splits the dialog width into three columns. For example, a width of 600 gives 193 per
        ' column.
        oForm.DataGridView1.Columns(0).Width = (oForm.Width / 3) - 7
        oForm.DataGridView1.Columns(1).Width = (oForm.Width / 3) - 7
        oForm.DataGridView1.Columns(2).Width = (oForm.Width / 3) - 7
        oForm.DataGridView1.ScrollBars = ScrollBars.None

        'Beispiel Trapezoid_Current_Ost , Trapezoid_Current_Ost-Parameter, Trapezoid_Current_Nord

        For Each oRow In DataGridView1.Rows
            If oRow.Cells(0).Value.ToString().StartsWith("Trapezoid_Current") Then
                With oForm.DataGridView1
                    iRowIndex = .Rows.Add
                    dataGridViewRowNew = .Rows(iRowIndex)
                    ' Trapezoid_Current_Ost becomes Trapezoid_Ost. Both value columns start with
                    ' the current value, and only the third column is written back.
                    dataGridViewRowNew.Cells(0).Value = oRow.Cells(0).Value.ToString().Replace("Trapezoid_Current_", "Trapezoid_")
                    dataGridViewRowNew.Cells(1).Value = oRow.Cells(1).Value
                    dataGridViewRowNew.Cells(2).Value = oRow.Cells(1).Value
                End With
            End If
        Next

        oForm.ShowDialog(Me)

        If oForm.m_bOK Then
            sJson = ""
            iRet = -1
            For Each oRow In oForm.DataGridView1.Rows
                ' Each row is saved under its renamed key, using the value from the third column.
                sJson = BuildSettingCommand(oRow.Cells(0).Value, oRow.Cells(2).Value)
                m_Server.SetJsonCommand(sJson, iRet)
            Next
            ' Builds the same shape BuildSettingCommand produces,
            ' {"cmd":"setting","Trapezoid_Data_Ready":"1"}, and sends it only after all rows have
            ' been written.
            sJson = "{" & Chr(34) & "cmd" & Chr(34) & ":" & Chr(34) & "setting" & Chr(34) & "," & Chr(34) & "Trapezoid_Data_Ready" & Chr(34) & ":" & Chr(34) & "1" & Chr(34) & "}"
            m_Server.SetJsonCommand(sJson, iRet)
            RefreshDatagridView()
        End If

        oForm.Close()
        oForm.Dispose()
        oForm = Nothing
    End Sub

End Class
