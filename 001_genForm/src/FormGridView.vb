' Shows a DataTable in a full-window grid and lets the user pick rows from it. The `type` field
' decides what a click or double-click reads from a row. A single click raises an event with the
' row's UNTID or Slist value. A double-click builds a preview form from the row's designer and
' resx files, using the folder paths and connection settings held in Module1. The double-click
' reruns the same SMR-read, design-file and form-generation steps that Main performs, and shows
' each preview modally.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.DataGridView
Imports genForm.Module1

Public Class FormGridView

    ''' <summary>
    ''' The grid is created with the form but only added to Controls in Load; WithEvents is what
    ''' lets the Handles clauses below attach to it.
    ''' </summary>
    Private WithEvents dgvData As New DataGridView()
    ''' <summary>
    ''' The code checks for "sub" and "slistUsing"; any other value, including Nothing, uses the
    ''' UNTID and PRGID columns.
    ''' </summary>
    Public type As String   ' sub

    ' Sự kiện khi người dùng chọn 1 dòng
    Public Event RowSelected(ByVal untid As String)

    ''' <summary>
    ''' Raised instead of RowSelected when type is "slistUsing", carrying the Slist cell text.
    ''' </summary>
    Public Event RowSelected_UsingSlist(ByVal Slist As String)

    Private Sub FormGridView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Thêm sự kiện KeyDown cho form
        AddHandler Me.KeyDown, AddressOf FormGridView_KeyDown

        dgvData.Dock = DockStyle.Fill
        ' Columns stretch to share the grid's width instead of sizing to their content.
        dgvData.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgvData.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvData.AllowUserToResizeColumns = True          ' Cho phép resize cột
        dgvData.RowHeadersVisible = False                ' Ẩn cột đầu tiên bên trái
        dgvData.AllowUserToAddRows = False               ' Không cho thêm dòng mới
        dgvData.AllowUserToDeleteRows = False            ' Không cho xoá dòng
        dgvData.AllowUserToResizeRows = False            ' Không cho thay đổi chiều cao dòng

        ' Thiết lập style cho header
        With dgvData.ColumnHeadersDefaultCellStyle
            .BackColor = Color.DarkBlue
            .ForeColor = Color.White
            .Font = New Font("Arial", 10, FontStyle.Bold)
            .Alignment = DataGridViewContentAlignment.MiddleCenter
        End With

        ' The header colors and font set above only take effect once header visual styles are
        ' turned off.
        dgvData.EnableHeadersVisualStyles = False         ' Cho phép sử dụng style tùy chỉnh cho header

        Me.Controls.Add(dgvData)

    End Sub

    ''' <summary>
    ''' Can be called before or after Load. The bound table must contain the columns the current
    ''' type reads: UNTID or Slist for clicks, and PRGID, Slist or SUBCLASS for double-clicks.
    ''' </summary>
    Sub LoadData(ByVal dt As DataTable)
        dgvData.DataSource = dt
    End Sub

    ''' <summary>
    ''' Clicking a column header gives RowIndex -1, so the checks below ignore header clicks; in
    ''' "sub" mode clicks raise nothing at all.
    ''' </summary>
    Private Sub dgvData_Click(sender As Object, e As DataGridViewCellEventArgs) Handles dgvData.CellClick
        If type = "sub" Then
            Exit Sub
        End If

        If type = "slistUsing" Then
            If e.RowIndex >= 0 Then
                Dim slist As String = dgvData.Rows(e.RowIndex).Cells("Slist").Value.ToString()
                RaiseEvent RowSelected_UsingSlist(slist)
            End If
        ElseIf e.RowIndex >= 0 Then
            Dim untid As String = dgvData.Rows(e.RowIndex).Cells("UNTID").Value.ToString()
            RaiseEvent RowSelected(untid)
        End If
    End Sub

    Private Sub dgvData_DoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvData.CellDoubleClick
        If e.RowIndex >= 0 Then
            Dim PRGID As String = ""
            If Me.type = "slistUsing" Then
                ' Trim runs before Replace, so " ABC.VB " becomes "ABC". Replace is
                ' case-sensitive, so "ABC.vb" keeps its suffix.
                PRGID = dgvData.Rows(e.RowIndex).Cells("Slist").Value.ToString().Trim.Replace(".VB", "")
            Else
                PRGID = dgvData.Rows(e.RowIndex).Cells("PRGID").Value.ToString().Trim.Replace(".VB", "")
            End If

            ' "sub" mode reads PRGID the same way as the default branch. It also stores the row's
            ' SUBCLASS in the module-level variable shared with the rest of the program.
            If Me.type = "sub" Then
                PRGID = dgvData.Rows(e.RowIndex).Cells("PRGID").Value.ToString().Trim.Replace(".VB", "")
                SUBCLASS = dgvData.Rows(e.RowIndex).Cells("SUBCLASS").Value.ToString().Trim
            End If

            ' Every preview writes its XML to controlWL.xml in the folder of the startup
            ' outputXmlPath, so each double-click overwrites the previous one.
            Dim newOutputXmlPath As String = IO.Path.GetDirectoryName(outputXmlPath)
            newOutputXmlPath = $"{newOutputXmlPath}\controlWL.xml"

            ' The designer and resx files are looked up beside the startup designer file, e.g.
            ' that folder plus "ABC.DESIGNER.VB" for PRGID "ABC".
            Dim newDesignerFilePath As String = IO.Path.GetDirectoryName(filePath)
            newDesignerFilePath = $"{newDesignerFilePath}\{Trim(PRGID)}.DESIGNER.VB"

            Dim newResxFilePath As String = IO.Path.GetDirectoryName(filePath)
            newResxFilePath = $"{newResxFilePath}\{Trim(PRGID)}.resX"

            ' Replaces the shared smrItem dictionary before the generator is built, so the preview
            ' sees this row's SMR values.
            smrItem = ReadObjFromSMR(NetPath, PRGID)

            ' ProcessDesignFile must finish before the generator reads haveToolbar, menuStripName,
            ' menuItemsList, controlsDict and toolStripButtons from the processor.
            Dim processor As New DesignFileProcessor(newDesignerFilePath, newOutputXmlPath, newResxFilePath, PRGID)
            processor.ProcessDesignFile()

            Dim form = New XmlToFormGenerator(newOutputXmlPath, processor.haveToolbar, newResxFilePath,
                                              processor.menuStripName, processor.menuItemsList,
                                              processor.controlsDict, processor.toolStripButtons) With {
                    .Schema = Schema,
                    .Host = Host,
                    .Pass = Pass,
                    .Service = Service,
                    .PRGID = PRGID,
                    .Port = Port,
                    .NetPath = NetPath,
                    .smrItem = smrItem
                }.GenerateForm()

            Application.EnableVisualStyles()
            ' ShowDialog blocks until the preview closes, so one preview is open at a time. A
            ' closed dialog is only hidden, so it is disposed here.
            form.ShowDialog()
            form.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' Escape closes the grid window itself, not any preview.
    ''' </summary>
    Private Sub FormGridView_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

End Class
