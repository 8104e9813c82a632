' Runs the generator as a console entry point and holds the settings FormGridView reuses. Main
' starts from built-in defaults and replaces them with ten positional arguments when at least ten
' are given. It then checks that the designer file exists and loads the SMR values. Next it turns
' the designer file into XML plus collected control data, and runs the generated form as the
' application's main window. ReadObjFromSMR turns a program's .smr file into an upper-cased
' name-to-value dictionary.
Imports System.IO
Imports Oracle.ManagedDataAccess.Client
Module Module1

    ''' <summary>
    ''' Replaced wholesale by Main and by each FormGridView double-click, never merged.
    ''' </summary>
    Public smrItem As Dictionary(Of String, String) = New Dictionary(Of String, String)

    ''' <summary>
    ''' These connection settings are overwritten by arguments 4 to 8 and handed to every generated
    ''' form.
    ''' </summary>
    Public Schema As String = "CYNOTOR_RPS"
    Public Host As String = "localhost"
    Public Pass As String = "<password>"
    Public Service As String = "XEPDB1"
    Public PRGID As String = ""
    ' Khai báo biến toàn cục hoặc biến cấp class/module
    Public filePath As String = ""
    Public outputXmlPath As String = ""
    Public resxFilePath As String = ""
    Public Port As String = "1521"
    ''' <summary>
    ''' ReadObjFromSMR goes two folders up from this path to find the GEN\SMR folder.
    ''' </summary>
    Public NetPath As String = "D:\NET\LIB\UNT\UNT_F"
    ''' <summary>
    ''' Overwritten when a row is double-clicked in the grid's "sub" mode.
    ''' </summary>
    Public SUBCLASS As String = "FR_SSSMAIN"
    Sub Main(args() As String)
        PRGID = "SKAETZZ"
        filePath = "D:\NET\WND\SKAETZZ.DESIGNER.VB"
        outputXmlPath = "D:\PROJECT\TestFolder\SKAETZZ.xml"
        resxFilePath = "D:\NET\WND\SKAETZZ.resX"

        ' Tiếp nhận giá trị từ dgv (nếu có)
        If args.Length >= 10 Then
            PRGID = args(0)

            filePath = args(1)
            outputXmlPath = args(2)
            resxFilePath = args(3)
            Schema = args(4)
            Host = args(5)
            Pass = args(6)
            Service = args(7)
            Port = args(8)
            NetPath = args(9)
        End If

        ' Kiểm tra file tồn tại trước khi xử lý
        If Not File.Exists(filePath) Then
            Console.WriteLine("File không tồn tại!")
            Return
        End If

        smrItem = ReadObjFromSMR(NetPath, PRGID)

        ' Khởi tạo processor và xử lý file
        Dim processor As New DesignFileProcessor(filePath, outputXmlPath, resxFilePath, PRGID)
        processor.ProcessDesignFile()

        Dim form = New XmlToFormGenerator(outputXmlPath, processor.haveToolbar, resxFilePath,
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
        ' Run makes the generated form the main window, so the program ends when it closes.
        Application.EnableVisualStyles()
        Application.Run(form)
    End Sub

    ''' <summary>
    ''' For inPath A\B\C the file read is A\GEN\SMR\&lt;PRGID&gt;.smr, with PRGID trimmed. Only
    ''' lines starting with "Obj =", "vObj =" or "MaxDetails =" are used.
    ''' </summary>
    Public Function ReadObjFromSMR(inPath As String, inPRGID As String) As Dictionary(Of String, String)
        Dim smrPath = Directory.GetParent(Directory.GetParent(inPath).FullName).FullName
        Dim result As New Dictionary(Of String, String)
        smrPath = $"{smrPath}\GEN\SMR\{Trim(inPRGID)}.smr"

        For Each line As String In File.ReadLines(smrPath)
            Dim trimmedLine As String = line.Trim()
            ' Kiểm tra nếu dòng bắt đầu bằng "Obj = hoặc vObj = hoặc MaxDetails ="
            If trimmedLine.StartsWith("MaxDetails =") Or trimmedLine.StartsWith("Obj =") Or trimmedLine.StartsWith("vObj =") Then
                ' Xác định dữ liệu sau dấu "="
                Dim data As String
                ' The offsets 5, 6 and 12 are the lengths of "Obj =", "vObj =" and "MaxDetails =";
                ' "vObj =" never matches "Obj =", so the branches don't overlap.
                If (trimmedLine.StartsWith("Obj =")) Then
                    data = trimmedLine.Substring(5).Trim()
                ElseIf trimmedLine.StartsWith("vObj =") Then
                    data = trimmedLine.Substring(6).Trim()
                Else
                    ' "MaxDetails = 5" becomes "MaxDetails 5", which gives key "MAXDETAILS" and
                    ' value "5".
                    data = "MaxDetails " & trimmedLine.Substring(12).Trim()
                End If
                ' Tách dữ liệu: [obj name] [value]
                Dim parts() As String = data.Split(New String() {" "}, 2, StringSplitOptions.RemoveEmptyEntries)
                If parts.Length = 2 Then
                    Dim objName As String = parts(0).ToUpper()
                    ' The match is anywhere in the name, so both "BD_DATE" and "XBD_Y" get "_0"
                    ' appended.
                    If objName.Contains("BD_") Or objName.Contains("ED_") Then
                        objName = $"{objName}_0"
                    End If

                    Dim value As String = parts(1)
                    ' When a name repeats, the last line in the file wins.
                    result(objName) = value ' Ghi đè giá trị cũ nếu trùng [obj name]
                End If
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Holds one control's position, size, visibility, colors and text together.
    ''' </summary>
    Public Structure ControlState
        Public Location As System.Drawing.Point
        Public Size As Size
        Public Visible As Boolean
        Public BackColor As Color
        Public ForeColor As Color
        Public Text As String
    End Structure

    ''' <summary>
    ''' Pairs an SLIST string with its SLISTNM string.
    ''' </summary>
    Public Structure SlistInfo
        Public SLIST As String
        Public SLISTNM As String
    End Structure
End Module
