' Shows a details window for one control of a form being inspected: its name, text, size,
' position, font and colours. For ordinary controls it also shows field settings parsed from a
' space-separated entry in the smrItem dictionary, plus item-definition and item-relation rows
' read from an Oracle database. Each constructor overload calls InitializeComponent and then the
' matching Update method. Those methods are public, so an open window can be refilled for another
' control. Only UpdateControl queries the database, through GetItemName and GetIRTInfo, which both
' use the text after the first underscore of the control name as the item ID.
Imports System.Data
Imports Oracle.ManagedDataAccess.Client
Public Class details
    Public FWidth As Integer
    Public FHeight As Integer

    ''' <summary>
    ''' Overload for ordinary controls; smrItem is keyed by control name and may also hold a
    ''' "MAXDETAILS" entry.
    ''' </summary>
    Public Sub New(ctrl As Control, smrItem As Dictionary(Of String, String), width As Integer, height As Integer, inPRGID As String)
        InitializeComponent()
        UpdateControl(ctrl, smrItem, width, height, inPRGID)
    End Sub
    Public Sub New(ctrl As ToolStripButton, width As Integer, height As Integer)
        InitializeComponent()
        UpdateControl_ToolStrip(ctrl, width, height)
    End Sub
    Public Sub New(ctrl As ToolStripMenuItem, width As Integer, height As Integer)
        InitializeComponent()
        UpdateControl_MenuStrip(ctrl, width, height)
    End Sub
    Public Sub New(ctrl As GroupBox, width As Integer, height As Integer)
        InitializeComponent()
        UpdateControl_Panel(ctrl, width, height)
    End Sub

    ''' <summary>
    ''' Clears the database boxes and the relation grid before anything else. When the control has
    ''' no smrItem entry, no query runs, so without this reset they would still show the previously
    ''' inspected control.
    ''' </summary>
    Public Sub UpdateControl(ctrl As Control, smrItem As Dictionary(Of String, String), width As Integer, height As Integer, inPRGID As String)
        Dim values As String = ""
        HD_ITEMNAME.Text = ""
        HD_DBID.Text = ""
        HD_DBNAME.Text = ""
        HD_DBKATA.Text = ""
        HD_DBTYPE.Text = ""
        HD_DBFORMAT.Text = ""
        HD_DBNOTE.Text = ""
        HD_DBREF.Text = ""
        HD_DBBYTE.Text = ""
        HD_DBKIND.Text = ""

        ' The DataSource is detached first because clearing the rows of a bound DataGridView
        ' raises an InvalidOperationException.
        GRID_IRT.DataSource = Nothing
        GRID_IRT.Rows.Clear()

        ' The entry is split on single spaces and needs at least nine fields; fields 3 and 6 are
        ' not shown. A doubled space yields an empty field and shifts every later index, and fewer
        ' than nine fields throws IndexOutOfRangeException. Only in this branch are the two
        ' database queries run, using the Schema, Host, Pass, Service and Port connection
        ' settings.
        If smrItem.TryGetValue(ctrl.Name, values) Then
            values = Trim(values)
            HD_INOUTMODE.Text = values.Split(" ")(0) '入出力
            HD_TYPE.Text = values.Split(" ")(1) '型
            HD_KETASU.Text = values.Split(" ")(2) '桁数
            HD_ZOKUSEI.Text = values.Split(" ")(7) '属性
            HD_FORMAT.Text = values.Split(" ")(8) 'フォーマット
            HD_FORMAT.ForeColor = Color.Red

            HD_NEXT.Text = values.Split(" ")(4)
            HD_ALIGN.Text = values.Split(" ")(5)
            ' Any code other than "A", including an empty field, shows as Manual; likewise any
            ' alignment other than "L" shows as Right.
            If HD_NEXT.Text = "A" Then
                HD_NEXT.Text = "Auto"
            Else
                HD_NEXT.Text = "Manual"
            End If

            If HD_ALIGN.Text = "L" Then
                HD_ALIGN.Text = "Left"
            Else
                HD_ALIGN.Text = "Right"
            End If

            '項目名称
            Dim dtItemName As DataTable = GetItemName(Schema, Host, Pass, Service, ctrl.Name, Port)

            'IRIT情報
            Dim dtIRTInfo As DataTable = GetIRTInfo(Schema, Host, Pass, Service, ctrl.Name, Port)

            'GridView設定
            GRID_IRT.DataSource = dtIRTInfo

            'DBD
            If dtItemName IsNot Nothing AndAlso dtItemName.Rows.Count > 0 Then
                '項目名称
                HD_ITEMNAME.Text = dtItemName.Rows(0).Item(1).ToString
                '項目名
                HD_DBID.Text = dtItemName.Rows(0).Item(0)
                ' The Item(n) indexes follow the column order of the SELECT in GetItemName, so
                ' reordering that column list changes what each box shows. Column 5 is not
                ' displayed. ToString shows a NULL column as an empty box.
                HD_DBNAME.Text = dtItemName.Rows(0).Item(1).ToString
                '項目名(カナ)
                HD_DBKATA.Text = dtItemName.Rows(0).Item(2).ToString
                '項目タイプ
                HD_DBTYPE.Text = dtItemName.Rows(0).Item(3).ToString
                '項目種類
                HD_DBKIND.Text = dtItemName.Rows(0).Item(4).ToString
                '項目長
                HD_DBBYTE.Text = dtItemName.Rows(0).Item(6).ToString
                '書式
                HD_DBFORMAT.Text = dtItemName.Rows(0).Item(7).ToString
                '参照項目
                HD_DBREF.Text = dtItemName.Rows(0).Item(8).ToString
                '備考
                HD_DBNOTE.Text = dtItemName.Rows(0).Item(9).ToString
            Else
                ' GetItemName found no row; the grid still shows whatever GetIRTInfo returned,
                ' since the two queries are independent.
                HD_ITEMNAME.Text = "Not Found"

                HD_DBID.Text = "--"
                HD_DBNAME.Text = "--"
                HD_DBKATA.Text = "--"
                HD_DBTYPE.Text = "--"
                HD_DBKIND.Text = "--"
                HD_DBBYTE.Text = "--"
                HD_DBFORMAT.Text = "--"
                HD_DBREF.Text = "--"
                HD_DBNOTE.Text = "--"
            End If
        Else
            ' No smrItem entry: only the field boxes get "--". The database boxes keep the blanks
            ' set at the top of the method.
            HD_INOUTMODE.Text = "--"
            HD_TYPE.Text = "--"
            HD_KETASU.Text = "--"

            HD_ZOKUSEI.Text = "--"
            HD_FORMAT.Text = "--"
            HD_NEXT.Text = "--"
            HD_ALIGN.Text = "--"
        End If

        ' The same four MAXDETAILS values are shown for every control. If the key is absent, these
        ' four boxes keep their earlier text.
        If smrItem.TryGetValue("MAXDETAILS", values) Then
            values = Trim(values)
            HD_MAXBD.Text = values.Split(" ")(0) '明細総行数？
            HD_BD.Text = values.Split(" ")(1) 'BD
            HD_MAXED.Text = values.Split(" ")(2) '表示？
            HD_ED.Text = values.Split(" ")(3) 'ED
        End If

        ' Integers are assigned to Text through Visual Basic's implicit conversion.
        HD_FWIDTH.Text = width
        HD_FHEIGHT.Text = height

        HD_NAME.Text = ctrl.Name
        HD_TEXT.Text = ctrl.Text
        HD_WIDTH.Text = ctrl.Size.Width
        HD_SCALE.Text = ScaleSizeCal(ctrl.Size.Width)

        HD_HEIGHT.Text = ctrl.Size.Height
        HD_X.Text = ctrl.Location.X
        HD_Y.Text = ctrl.Location.Y
        HD_VISIBLE.Text = ctrl.Visible.ToString
        If TypeOf ctrl Is TextBox Then
            HD_MULTILINE.Text = CType(ctrl, TextBox).Multiline.ToString
        Else
            HD_MULTILINE.Text = "False"
        End If
        ' Builds a space-terminated list of styles. For example, a bold italic font gives "Bold
        ' Italic ", and a regular font gives an empty string.
        Dim strStyle As String = ""
        If ctrl.Font.Bold Then
            strStyle = "Bold "
        End If
        If ctrl.Font.Italic Then
            strStyle = strStyle + "Italic "
        End If
        If ctrl.Font.Underline Then
            strStyle = strStyle + "Underline "
        End If
        If ctrl.Font.Strikeout Then
            strStyle = strStyle + "Strikeout "
        End If
        HD_FONT.Text = ctrl.Font.Name & " - " & ctrl.Font.Size.ToString & "pt - " & strStyle
        ' Color.Name gives the known colour name, or a hex ARGB string for a custom colour.
        lblCOLOR.Text = ctrl.ForeColor.Name
        lblBACKCOLR.Text = ctrl.BackColor.Name

        HD_FORECOLOR.BackColor = ctrl.ForeColor
        ' Blank text leaves the box showing only its BackColor as a colour sample.
        HD_FORECOLOR.Text = "         "
        HD_BACKCOLOR.BackColor = ctrl.BackColor
        HD_BACKCOLOR.Text = "         "
    End Sub

    ''' <summary>
    ''' Tool strip buttons get no smrItem lookup and no database query. X and Y are left blank, and
    ''' the font is shown without style. HD_MULTILINE and the four MAXDETAILS boxes are not touched,
    ''' so on reuse they keep the earlier values.
    ''' </summary>
    Public Sub UpdateControl_ToolStrip(ctrl As ToolStripButton, width As Integer, height As Integer)
        HD_NAME.Text = ctrl.Name
        HD_ITEMNAME.Text = ""
        HD_TEXT.Text = ctrl.Text
        HD_WIDTH.Text = ctrl.Size.Width
        HD_SCALE.Text = ScaleSizeCal(ctrl.Size.Width)
        HD_HEIGHT.Text = ctrl.Size.Height
        HD_X.Text = ""
        HD_Y.Text = ""
        HD_VISIBLE.Text = ctrl.Visible.ToString
        HD_FONT.Text = ctrl.Font.Name & " - " & ctrl.Font.Size.ToString & "pt "
        lblCOLOR.Text = ctrl.ForeColor.Name
        lblBACKCOLR.Text = ctrl.BackColor.Name

        HD_FWIDTH.Text = width
        HD_FHEIGHT.Text = height

        HD_FORECOLOR.BackColor = ctrl.ForeColor
        HD_FORECOLOR.Text = "         "
        HD_BACKCOLOR.BackColor = ctrl.BackColor
        HD_BACKCOLOR.Text = "         "
        HD_INOUTMODE.Text = "--"
        HD_TYPE.Text = "--"
        HD_KETASU.Text = "--"

        HD_ZOKUSEI.Text = "--"
        HD_FORMAT.Text = "--"
        HD_ALIGN.Text = "--"
        HD_NEXT.Text = "--"

        HD_DBID.Text = ""
        HD_DBNAME.Text = ""
        HD_DBKATA.Text = ""
        HD_DBTYPE.Text = ""
        HD_DBFORMAT.Text = ""
        HD_DBNOTE.Text = ""
        HD_DBREF.Text = ""
        HD_DBBYTE.Text = ""
        HD_DBKIND.Text = ""
        GRID_IRT.DataSource = Nothing
        GRID_IRT.Rows.Clear()
    End Sub
    ''' <summary>
    ''' Same as the tool strip version, applied to a menu item; X and Y stay blank and no query
    ''' runs.
    ''' </summary>
    Public Sub UpdateControl_MenuStrip(ctrl As ToolStripMenuItem, width As Integer, height As Integer)
        HD_NAME.Text = ctrl.Name
        HD_ITEMNAME.Text = ""
        HD_TEXT.Text = ctrl.Text
        HD_WIDTH.Text = ctrl.Size.Width
        HD_SCALE.Text = ScaleSizeCal(ctrl.Size.Width)
        HD_HEIGHT.Text = ctrl.Size.Height
        HD_X.Text = ""
        HD_Y.Text = ""
        HD_VISIBLE.Text = ctrl.Visible.ToString
        HD_FONT.Text = ctrl.Font.Name & " - " & ctrl.Font.Size.ToString & "pt "
        lblCOLOR.Text = ctrl.ForeColor.Name
        lblBACKCOLR.Text = ctrl.BackColor.Name

        HD_FWIDTH.Text = width
        HD_FHEIGHT.Text = height

        HD_FORECOLOR.BackColor = ctrl.ForeColor
        HD_FORECOLOR.Text = "         "
        HD_BACKCOLOR.BackColor = ctrl.BackColor
        HD_BACKCOLOR.Text = "         "
        HD_INOUTMODE.Text = "--"
        HD_TYPE.Text = "--"
        HD_KETASU.Text = "--"

        HD_ZOKUSEI.Text = "--"
        HD_FORMAT.Text = "--"
        HD_NEXT.Text = "--"
        HD_ALIGN.Text = "--"

        HD_DBID.Text = ""
        HD_DBNAME.Text = ""
        HD_DBKATA.Text = ""
        HD_DBTYPE.Text = ""
        HD_DBFORMAT.Text = ""
        HD_DBNOTE.Text = ""
        HD_DBREF.Text = ""
        HD_DBBYTE.Text = ""
        HD_DBKIND.Text = ""
        GRID_IRT.DataSource = Nothing
        GRID_IRT.Rows.Clear()
    End Sub
    ''' <summary>
    ''' Same pattern for a GroupBox, except that its location is shown because a GroupBox is a
    ''' Control with a Location.
    ''' </summary>
    Public Sub UpdateControl_Panel(ctrl As GroupBox, width As Integer, height As Integer)
        HD_NAME.Text = ctrl.Name
        HD_ITEMNAME.Text = ""
        HD_TEXT.Text = ctrl.Text
        HD_WIDTH.Text = ctrl.Size.Width
        HD_SCALE.Text = ScaleSizeCal(ctrl.Size.Width)
        HD_HEIGHT.Text = ctrl.Size.Height
        HD_X.Text = ctrl.Location.X
        HD_Y.Text = ctrl.Location.Y
        HD_VISIBLE.Text = ctrl.Visible.ToString
        HD_FONT.Text = ctrl.Font.Name & " - " & ctrl.Font.Size.ToString & "pt "
        lblCOLOR.Text = ctrl.ForeColor.Name
        lblBACKCOLR.Text = ctrl.BackColor.Name

        HD_FWIDTH.Text = width
        HD_FHEIGHT.Text = height

        HD_FORECOLOR.BackColor = ctrl.ForeColor
        HD_FORECOLOR.Text = "         "
        HD_BACKCOLOR.BackColor = ctrl.BackColor
        HD_BACKCOLOR.Text = "         "
        HD_INOUTMODE.Text = "--"
        HD_TYPE.Text = "--"
        HD_KETASU.Text = "--"

        HD_ZOKUSEI.Text = "--"
        HD_FORMAT.Text = "--"
        HD_NEXT.Text = "--"
        HD_ALIGN.Text = "--"

        HD_DBID.Text = ""
        HD_DBNAME.Text = ""
        HD_DBKATA.Text = ""
        HD_DBTYPE.Text = ""
        HD_DBFORMAT.Text = ""
        HD_DBNOTE.Text = ""
        HD_DBREF.Text = ""
        HD_DBBYTE.Text = ""
        HD_DBKIND.Text = ""
        GRID_IRT.DataSource = Nothing
        GRID_IRT.Rows.Clear()
    End Sub

    Public Sub clear()

    End Sub

    ''' <summary>
    ''' Escape is the only key this handler reacts to.
    ''' </summary>
    Private Sub details_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Shows a fixed list of shortcut keys as text. This form's KeyDown handler acts only on
    ''' Escape.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim msg As String = "F1: Close" & vbCrLf &
                        "F4: Refresh" & vbCrLf &
                        "F5: List Winlist" & vbCrLf &
                        "F7: List Sub" & vbCrLf &
                        "F8: Check size" & vbCrLf &
                        "Ctrl+F: Search item" & vbCrLf &
                        "Ctrl+H: Show visible item" & vbCrLf &
                        "Ctrl+Z: Undo" & vbCrLf &
                        "Ctrl+Shift+F5: List Winlist (Repo)" & vbCrLf

        MessageBox.Show(msg, "Hot keys", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Returns the KOUMOKU rows whose X_K_ID equals the item part of the control name.
    ''' UpdateControl reads these columns by position. Any connection or SQL error propagates to the
    ''' caller.
    ''' </summary>
    Public Function GetItemName(schema As String, host As String, pass As String, service As String, ID As String, port As String) As DataTable

        '接続文字列
        Dim ConStr As String = "User Id=" & Trim(schema) & ";" & "Password=" & Trim(pass) & ";" &
        "Data Source=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & Trim(host) _
        & ")(PORT=" & Trim(port) & "))(CONNECT_DATA=(SERVICE_NAME=" & Trim(service) & ")))"

        Dim strSql As String = ""

        'DataTableの生成
        Dim dt As New DataTable

        Dim arrID() As String
        Dim curID = ""

        ' Takes the segment after the first underscore. For example, "HD_TOKCD" gives "TOKCD" and
        ' "A_B_C" gives "B"; a null ID or a name with no underscore leaves curID as "".
        If ID IsNot Nothing Then
            If ID.Contains("_") Then
                arrID = ID.Split("_")
                If arrID.Length > 1 Then curID = arrID(1)
            End If
        End If

        ' Using closes the connection and disposes the command and adapter even when Open or Fill
        ' throws.
        Using cn As New OracleConnection(ConStr)
            cn.Open()
            strSql = "SELECT X_K_ID AS ITEMID, " &
                    "        X_K_MEI AS ITEMNAME, " &
                    "        X_K_KEN AS ITEMKANA, " &
                    "        X_K_SYU AS TYPE, " &
                    "        X_K_KATA AS KIND, " &
                    "        X_K_KETA AS KETA, " &
                    "        X_K_BYTE AS BYTE, " &
                    "        X_K_EPAT AS FORMAT, " &
                    "        X_K_RFID AS REFITEM, " &
                    "        X_K_BIKO AS NOTE" &
                    " FROM KOUMOKU" &
                    " WHERE X_K_ID = :ITEMID" &
                    " ORDER BY X_K_ID "

            Using cm As New OracleCommand(strSql, cn)
                ' With name binding the parameter is matched to :ITEMID by name rather than by
                ' position.
                cm.BindByName = True
                cm.Parameters.Add("ITEMID", OracleDbType.Char).Value = curID
                Using da As New OracleDataAdapter(cm)
                    da.Fill(dt)
                End Using
            End Using
        End Using


        Return dt
    End Function

    ''' <summary>
    ''' Returns ITMREL relation rows for the current program where the item appears on either side
    ''' of a relation. This means either FILID/ITMID or MANFILID/MANITMID equals SUBCLASS and the
    ''' item ID. The rows are sorted by the two file IDs.
    ''' </summary>
    Public Function GetIRTInfo(schema As String, host As String, pass As String, service As String, ID As String, port As String) As DataTable

        '接続文字列
        Dim ConStr As String = "User Id=" & Trim(schema) & ";" & "Password=" & Trim(pass) & ";" &
        "Data Source=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & Trim(host) _
        & ")(PORT=" & Trim(port) & "))(CONNECT_DATA=(SERVICE_NAME=" & Trim(service) & ")))"

        Dim strSql As String = ""

        'DataTableの生成
        Dim dt As New DataTable

        Dim arrID() As String
        Dim curID = ""

        If ID IsNot Nothing Then
            If ID.Contains("_") Then
                arrID = ID.Split("_")
                If arrID.Length > 1 Then curID = arrID(1)
            End If
        End If

        Using cn As New OracleConnection(ConStr)
            cn.Open()
            ' DECODE replaces the file ID 'FR_SSSMAIN' with the label '画面' in both file columns.
            ' Other IDs pass through untrimmed, while the item IDs are trimmed.
            strSql = "SELECT " &
                    " DECODE(TRIM(ITMREL.FILID), 'FR_SSSMAIN', '画面', ITMREL.FILID )" &
                    " AS FILID,         TRIM(ITMREL.ITMID) AS ITMID, " &
                    "        DECODE(TRIM(ITMREL.MANFILID), 'FR_SSSMAIN', " &
                    "'画面', ITMREL.MANFILID ) AS MANFILID, " &
                    "        TRIM(ITMREL.MANITMID) AS MANITMID" &
                    "    FROM ITMREL" &
                    "   WHERE ITMREL.PRGID = :PRGID" & "   AND ((" &
                    "         FILID = :SUBCLASS" &
                    "         AND" & "         ITMID = :ITEMID" &
                    "       ) " &
                    "    OR (" &
                    "         MANFILID = :SUBCLASS" &
                    "         AND" & "         MANITMID = :ITEMID" &
                    "       ))   ORDER BY ITMREL.FILID, ITMREL.MANFILID "

            Using cm As New OracleCommand(strSql, cn)
                ' Name binding is required because :SUBCLASS and :ITEMID each appear twice in the
                ' SQL. Three named parameters then serve all five placeholders, whereas positional
                ' binding would expect five parameters in order.
                cm.BindByName = True
                ' PRGID and SUBCLASS are read from outside this method's parameters.
                cm.Parameters.Add("PRGID", OracleDbType.Char).Value = PRGID
                cm.Parameters.Add("SUBCLASS", OracleDbType.Char).Value = SUBCLASS
                cm.Parameters.Add("ITEMID", OracleDbType.Char).Value = curID
                Using da As New OracleDataAdapter(cm)
                    da.Fill(dt)
                End Using
            End Using
        End Using


        Return dt
    End Function

    ''' <summary>
    ''' Places a width on a grid of cells three units wide that start at 1, 4, 7, 10 and so on. For
    ''' example, n=10 returns "10", n=11 or n=12 returns "10,13", and n=13 returns "13". The second
    ''' number is the next cell's start.
    ''' </summary>
    Public Function ScaleSizeCal(ByVal n As Integer) As String
        ' Division yields a Double, so Floor rounds toward negative infinity before the implicit
        ' Integer conversion. For example, n=0 gives cellIndex -1, start -2 and the result "-2,1".
        Dim cellIndex As Integer = Math.Floor((n - 1) / 3)
        Dim nTabstart As Integer = (3 * cellIndex) + 1   'tab開始位置
        Dim nTabend As Integer = nTabstart + 3 'tab終了位置
        If n = nTabstart Then
            Return nTabstart.ToString
        Else
            Return nTabstart.ToString & "," & nTabend.ToString
        End If
    End Function
End Class
