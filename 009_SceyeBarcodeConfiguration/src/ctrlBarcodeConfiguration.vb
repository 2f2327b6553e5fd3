Imports SCBarcode

Namespace Global.ctrlBarcodeConfiguration

    ''' <summary>
    ''' Editor of the barcode recognition configuration: the barcode types to read, each with an
    ''' optional region (left, top, right, bottom in pixels; all 0 = the whole image). The file is
    ''' SCBarcode's task XML (Task/Options/BarcodeOption), read and written through BarcodeTask.
    ''' </summary>
    Public Class ctrlBarcodeConfiguration
        Inherits UserControl

        Private m_bDirty As Boolean
        Private m_bLoading As Boolean

        Friend WithEvents ComboType As New ComboBox With {.Width = 160, .Margin = New Padding(3, 6, 3, 3)}
        Friend WithEvents ButtonAdd As New Button With {.Text = "Add", .AutoSize = True}
        Friend WithEvents ButtonRemove As New Button With {.Text = "Remove", .AutoSize = True}
        Friend WithEvents GridOptions As New DataGridView With {
            .Dock = DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersVisible = False,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}

        Public Sub New()
            ComboType.Items.AddRange(New Object() {"Code39", "Code93", "Code128", "Codabar", "Interleaved2of5",
                "EAN8", "EAN13", "UPCA", "UPCE", "PDF417", "DataMatrix", "QRCode", "Aztec"})
            ComboType.SelectedIndex = 0
            For Each name As String In {"Barcode type", "Left", "Top", "Right", "Bottom"}
                GridOptions.Columns.Add(name.Replace(" ", ""), name)
            Next
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
            bar.Controls.AddRange(New Control() {
                New Label With {.Text = "Barcode type:", .AutoSize = True, .Margin = New Padding(3, 9, 3, 3)},
                ComboType, ButtonAdd, ButtonRemove,
                New Label With {.Text = "Region in pixels; all 0 = whole image", .AutoSize = True, .Margin = New Padding(12, 9, 3, 3)}})
            Controls.Add(GridOptions)
            Controls.Add(bar)
        End Sub

        ''' <summary>True after a change made since the last load or save.</summary>
        Public ReadOnly Property IsDirty As Boolean
            Get
                Return m_bDirty
            End Get
        End Property

        ''' <summary>Shows the read options of the file: 0, or -1 (and an empty list) when it is missing or no task file.</summary>
        Public Function LoadFromFile(path As String) As Integer
            Dim task As New BarcodeTask()
            Dim iResult As Integer
            Try
                iResult = task.ReadFromFile(path)
            Catch ex As Xml.XmlException
                task = New BarcodeTask()
                iResult = -1
            End Try
            m_bLoading = True
            GridOptions.Rows.Clear()
            For i As Integer = 0 To task.OptionCount - 1
                Dim o As New BarcodeReadOption()
                task.GetReadOption(i, o)
                Dim l, t, r, b As Integer
                o.GetRegion(l, t, r, b)
                GridOptions.Rows.Add(o.BarcodeType, l, t, r, b)
            Next
            m_bLoading = False
            m_bDirty = False
            Return iResult
        End Function

        ''' <summary>Writes the listed types and regions (rows without a type are left out): 0 = success, -1 = not written.</summary>
        Public Function SaveToFile(path As String) As Integer
            GridOptions.EndEdit()
            Dim task As New BarcodeTask()
            For Each row As DataGridViewRow In GridOptions.Rows
                task.AddReadOption(Convert.ToString(row.Cells(0).Value).Trim(), Edge(row, 1), Edge(row, 2), Edge(row, 3), Edge(row, 4))
            Next
            Try
                task.SaveToFile(path)
            Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException
                Return -1
            End Try
            m_bDirty = False
            Return 0
        End Function

        ''' <summary>A region edge; text that is no whole number counts as 0, as when the file is read.</summary>
        Private Shared Function Edge(row As DataGridViewRow, column As Integer) As Integer
            Dim value As Integer
            Integer.TryParse(Convert.ToString(row.Cells(column).Value), value)
            Return value
        End Function

        Private Sub ButtonAdd_Click(sender As Object, e As EventArgs) Handles ButtonAdd.Click
            If ComboType.Text.Trim().Length = 0 Then Return
            GridOptions.Rows.Add(ComboType.Text.Trim(), 0, 0, 0, 0)
        End Sub

        Private Sub ButtonRemove_Click(sender As Object, e As EventArgs) Handles ButtonRemove.Click
            For Each row As DataGridViewRow In GridOptions.SelectedRows
                GridOptions.Rows.Remove(row)
            Next
        End Sub

        Private Sub GridOptions_Changed(sender As Object, e As EventArgs) Handles GridOptions.CellValueChanged, GridOptions.RowsAdded, GridOptions.RowsRemoved
            If Not m_bLoading Then m_bDirty = True
        End Sub

    End Class

End Namespace
