' Reads a Windows Forms designer file line by line with regular expressions and writes an XML
' description of the form and its controls to outputXmlPath. ProcessDesignFile makes three passes
' over the lines. The first finds the MenuStrip name, the second collects every control that acts
' as a parent in Controls.Add, and the third builds controlsDict from declarations and then fills
' in property assignments. The toolbar buttons, menu items and haveToolbar are left in public
' fields for the caller. Only the form data and controlsDict are written to the XML.
Imports System.IO
Imports System.Text.RegularExpressions

Public Class DesignFileProcessor
    ''' <summary>
    ''' Designer source file that ProcessDesignFile reads; if it does not exist, nothing is parsed
    ''' or written.
    ''' </summary>
    Private ReadOnly filePath As String
    Private ReadOnly outputXmlPath As String
    Private ReadOnly resxFilePath As String
    ''' <summary>
    ''' Written as the Prgid element under Form in the output XML.
    ''' </summary>
    Private ReadOnly prgID As String
    ''' <summary>
    ''' Set True when a ToolStrip declaration is seen during the last successful ProcessDesignFile
    ''' call; it is not reset when the design file is missing.
    ''' </summary>
    Public haveToolbar As Boolean

    Public Sub New(filePath As String, outputXmlPath As String, resxFilePath As String, prgID As String)
        Me.filePath = filePath
        Me.outputXmlPath = outputXmlPath
        Me.resxFilePath = resxFilePath
        Me.prgID = prgID
    End Sub

    ''' <summary>
    ''' Attributes gathered for one control. The string fields keep the text exactly as it appears
    ''' in the designer line. Unset strings stay Nothing, and unset numbers stay 0.
    ''' </summary>
    Public Structure ControlInfo
        Public Name As String
        Public Type As String
        Public X As Integer
        Public Y As Integer
        Public Width As Integer
        Public Height As Integer
        Public Text As String
        Public Tag As String
        Public Tab As String
        ''' <summary>
        ''' Holds "True" or "False" in whatever letter case the designer used, because the Visible
        ''' pattern ignores case.
        ''' </summary>
        Public visible As String
        ''' <summary>
        ''' Name of the parent whose Controls.Add call adds this control; stays Nothing for controls
        ''' that are only added to the form itself.
        ''' </summary>
        Public frame As String
        ''' <summary>
        ''' The colour fields hold either three decimal components from FromArgb or a single colour
        ''' name. A SystemColors name goes into the R field, and a Color name goes into the B field.
        ''' </summary>
        Public BackColorR As String
        Public BackColorG As String
        Public BackColorB As String
        Public FontName As String
        Public FontSize As Integer
        Public ForeColorR As String
        Public ForeColorG As String
        Public ForeColorB As String
        Public Cursor As String         ' Loại Cursor
    End Structure

    ''' <summary>
    ''' One entry per toolbar button name from the TOOLBAR AddRange line. Missing Tag, Text or
    ''' Visible values are stored as "".
    ''' </summary>
    Public Structure ToolStripButtonInfo
        Public Name As String
        Public tag As String
        Public Text As String
        Public Visible As String

        Public Sub New(name As String, tag As String, text As String, visible As String)
            Me.Name = name
            Me.tag = tag
            Me.Text = text
            Me.Visible = visible
        End Sub
    End Structure

    ''' <summary>
    ''' Stays "" when the file declares no MenuStrip; menu items are then never collected.
    ''' </summary>
    Public menuStripName As String = ""
    ''' <summary>
    ''' These lists and dictionaries are never cleared, so calling ProcessDesignFile again on the
    ''' same instance appends to the results of the earlier call.
    ''' </summary>
    Public menuItemsList As New List(Of String)
    Public controlsDict As New Dictionary(Of String, ControlInfo)
    Public toolStripButtonNames As New List(Of String)
    Public toolStripButtons As New List(Of ToolStripButtonInfo)
    ''' <summary>
    ''' Set of container names, keyed by parent name, filled in the second pass; only Name is set,
    ''' and Type is "".
    ''' </summary>
    Public controlsDictPANEL As New Dictionary(Of String, ControlInfo)

    Public Sub ProcessDesignFile()
        If Not File.Exists(filePath) Then
            Console.WriteLine("File design không tồn tại!")
            Exit Sub
        End If

        ' Reset only after the existence check, so a missing file leaves the previous value
        ' unchanged.
        haveToolbar = False
        Dim lines As String() = File.ReadAllLines(filePath)
        ' Captures the WinForms class name as the type, for example "Label" from "Me.Label1 = New
        ' System.Windows.Forms.Label()".
        Dim controlRegex As New Regex("Me\.(\w+)\s*=\s*New\s*System\.Windows\.Forms\.(\w+)", RegexOptions.IgnoreCase)
        ' Coordinates may be negative here, while the Size pattern below accepts only unsigned
        ' numbers.
        Dim locationRegex As New Regex("Me\.(\w+)\.Location\s*=\s*New System\.Drawing\.Point\(\s*(-?\d+),\s*(-?\d+)\s*\)")
        Dim sizeRegex As New Regex("Me\.(\w+)\.Size\s*=\s*New System\.Drawing\.Size\(\s*(\d+),\s*(\d+)\s*\)")
        ' Captures everything after the equals sign up to the first apostrophe on the line, so a
        ' trailing comment is left out.
        Dim textRegex As New Regex("Me\.(\w+)\.Text\s*=\s*([^']+)", RegexOptions.Multiline)
        Dim controlPanelRegex As New Regex("Me\.(\w+)\s*=\s*New\s*AppliTech\.Controls\.PanelSS", RegexOptions.IgnoreCase)
        Dim controlButtonSSRegex As New Regex("Me\.(\w+)\s*=\s*New\s*AppliTech\.Controls\.ButtonSS", RegexOptions.IgnoreCase)
        Dim controlToolStripButtonRegex As New Regex("Me\.(\w+)\s*=\s*New\s*System\.Windows\.Forms\.ToolStripButton", RegexOptions.IgnoreCase)
        ' The \b makes "ToolStripButton" and other ToolStrip-prefixed types fail here, so only a
        ' plain ToolStrip declaration matches.
        Dim controlToolbarRegex As New Regex("Me\.(\w+)\s*=\s*New\s*System\.Windows\.Forms\.ToolStrip\b", RegexOptions.IgnoreCase)
        ' Matches only a toolbar literally named TOOLBAR whose whole item list is on one line; the
        ' lazy group stops at the first "})".
        Dim toolStripItemsAddRangeRegex As New Regex("Me\.TOOLBAR\.Items\.AddRange\(New System\.Windows\.Forms\.ToolStripItem\(\)\s*\{(.+?)\}\)")
        Dim sizeFormRegex As New Regex("Me\.ClientSize\s*=\s*New\s+System\.Drawing\.Size\(\s*(\d+)\s*,\s*(\d+)\s*\)")
        ' The literal "Me.Text" cannot match a control's Text assignment such as "Me.Label1.Text",
        ' so only the form caption is captured.
        Dim titleFormRegex As New Regex("Me\.Text\s*=\s*""(.+?)""")
        Dim tagControlRegex As New Regex("Me\.(\w+)\.Tag\s*=\s*""(.+?)""")
        Dim textControlRegex As New Regex("Me\.(\w+)\.Text\s*=\s*""(.+?)""")
        Dim visibleControlRegex As New Regex("Me\.(\w+)\.Visible\s*=\s*(True|False)", RegexOptions.IgnoreCase) ' Thêm Visible
        Dim addControlsRegex As New Regex("Me\.(\w+)\.Controls\.Add\(Me\.(\w+)\)")


        Dim formWidth As Integer = 0
        Dim formHeight As Integer = 0
        Dim Title As String = ""

        Dim menuStripRegex = New Regex("Me\.(\w+)\s*=\s*New\s*System\.Windows\.Forms\.MenuStrip", RegexOptions.IgnoreCase)

        ' First pass: only the first MenuStrip declaration is kept, because the loop exits on the
        ' first hit.
        For Each line As String In lines
            Dim menuStripMatch = menuStripRegex.Match(line)
            If menuStripMatch.Success Then
                menuStripName = menuStripMatch.Groups(1).Value
                Exit For
            End If
        Next


        ' Second pass: the container set must be complete before the main pass, because a PanelSS
        ' declaration is classified by whether that panel ever appears as a parent. Controls.Add
        ' lines normally come after the declarations.
        For Each line As String In lines
            Dim containerRegex As New Regex("Me\.(\w+)\.Controls\.Add\(Me\.(\w+)\)", RegexOptions.IgnoreCase)

            Dim match As Match = containerRegex.Match(line)
            ' On a failed match Value is "", which the Success check then discards.
            Dim panelName As String = match.Groups(1).Value
            If match.Success AndAlso Not controlsDictPANEL.ContainsKey(panelName) Then
                controlsDictPANEL(panelName) = New ControlInfo() With {.Name = panelName, .Type = ""}
            End If
        Next

        ' Duyệt qua các dòng trong file design

        For Each line As String In lines
            ' Main pass: every line is tested against each pattern below in turn. A line that
            ' matches several patterns updates controlsDict once per branch, in this order.
            Dim Match As Match
            ' This pattern has no second group, so type is "" and is replaced by "Button" just
            ' below. The generic pattern further down also matches this line, but it leaves the
            ' existing entry alone, so "Button" sticks.
            Match = controlToolStripButtonRegex.Match(line)
            If Match.Success Then
                Dim name = Match.Groups(1).Value
                Dim type = Match.Groups(2).Value
                ' Kiểm tra xem control đã được thêm chưa
                If Not controlsDict.ContainsKey(name) Then
                    controlsDict(name) = New ControlInfo() With {.Name = name, .Type = type}
                End If

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ctrl.Type = "Button"
                    ctrl.Name = name
                    controlsDict(name) = ctrl
                End If
            End If

            ' The entry usually does not exist yet when its declaration line is reached, so the
            ' generic branch below creates it with Type "ToolStrip". Here only haveToolbar
            ' changes.
            Match = controlToolbarRegex.Match(line)
            If Match.Success Then
                Dim name = Match.Groups(1).Value ' Lấy tên control (TOOLBAR)
                Dim type = Match.Groups(2).Value
                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ctrl.Type = type
                    ctrl.Name = name
                    controlsDict(name) = ctrl
                End If
                haveToolbar = True
            End If

            ' Kiểm tra dòng khai báo ToolStrip(set form, load button + thứ bậc + Visible)
            Match = toolStripItemsAddRangeRegex.Match(line)
            ' On the AddRange line, the whole file is scanned again for each listed button's Tag,
            ' Text and Visible. Match is overwritten inside that scan but reassigned before its
            ' next use below.
            If Match.Success Then
                ' Example: "{Me.btnNew, Me.btnSave}" gives the group "Me.btnNew, Me.btnSave".
                ' Splitting on commas, trimming and stripping "Me." gives btnNew and btnSave.
                For Each item As String In Match.Groups(1).Value.Split(","c) ' Phân tách danh sách nút
                    toolStripButtonNames.Add(item.Trim().Replace("Me.", "").Replace("}", "")) ' Loại bỏ "Me." hoặc "}"
                Next

                ' Lưu trữ thứ bậc nút
                Dim buttonMenuLevels As New Dictionary(Of String, String)
                Dim buttonTexts As New Dictionary(Of String, String)
                Dim buttonVisibility As New Dictionary(Of String, String)

                ' Kiểm tra tag, text, và Visible cho từng nút trong toolStripButtons
                For Each lineLevel As String In lines
                    ' Kiểm tra và lưu thứ bậc nút
                    Match = tagControlRegex.Match(lineLevel)
                    ' The quoted pattern needs at least one character, so Tag = "" is never
                    ' recorded. When a button is assigned a tag more than once, the last
                    ' assignment in the file wins.
                    If Match.Success AndAlso toolStripButtonNames.Contains(Match.Groups(1).Value) Then
                        buttonMenuLevels(Match.Groups(1).Value) = Match.Groups(2).Value
                    End If

                    ' Kiểm tra và lưu Text
                    Match = textControlRegex.Match(lineLevel)
                    If Match.Success AndAlso toolStripButtonNames.Contains(Match.Groups(1).Value) Then
                        buttonTexts(Match.Groups(1).Value) = Match.Groups(2).Value
                    End If

                    ' Kiểm tra và lưu Visible
                    Match = visibleControlRegex.Match(lineLevel)
                    If Match.Success AndAlso toolStripButtonNames.Contains(Match.Groups(1).Value) Then
                        buttonVisibility(Match.Groups(1).Value) = Match.Groups(2).Value
                    End If
                Next

                ' Sắp xếp và thêm thứ bậc, tag vào danh sách toolStripButtons
                For Each buttonName As String In toolStripButtonNames
                    Dim tagLevel As String = If(buttonMenuLevels.ContainsKey(buttonName), buttonMenuLevels(buttonName), "")
                    Dim text As String = If(buttonTexts.ContainsKey(buttonName), buttonTexts(buttonName), "")
                    Dim visible As String = If(buttonVisibility.ContainsKey(buttonName), buttonVisibility(buttonName), "")
                    toolStripButtons.Add(New ToolStripButtonInfo(buttonName, tagLevel, text, visible))
                Next
            End If

            ' Kiểm tra khai báo control
            Match = controlRegex.Match(line)
            ' Generic WinForms declaration. The first declaration of a name wins, so the Button
            ' types set by the branches above are not overwritten.
            If Match.Success Then
                Dim name = Match.Groups(1).Value
                Dim type = Match.Groups(2).Value
                ' Kiểm tra xem control đã được thêm chưa
                If Not controlsDict.ContainsKey(name) Then
                    controlsDict(name) = New ControlInfo() With {.Name = name, .Type = type}
                End If
            End If


            ' Kiểm tra khai báo control có Type là AppliTech.Controls.PanelSS
            Match = controlPanelRegex.Match(line)
            If Match.Success Then
                Dim name = Match.Groups(1).Value
                Dim type = "PanelSS"
                ' Kiểm tra xem control đã được thêm chưa
                If Not controlsDict.ContainsKey(name) Then
                    controlsDict(name) = New ControlInfo() With {.Name = name, .Type = type}
                End If

                Dim ctrl As ControlInfo
                ' A PanelSS that holds other controls becomes "GroupBox", and any other PanelSS
                ' becomes "TextBox". The GroupBox case copies the bare container entry, so only
                ' Name and Type are set at that point.
                If controlsDictPANEL.TryGetValue(name, ctrl) Then
                    ctrl.Type = "GroupBox"
                    ctrl.Name = name
                    controlsDict(name) = ctrl
                ElseIf controlsDict.TryGetValue(name, ctrl) Then
                    ctrl.Type = "TextBox"
                    ctrl.Name = name
                    controlsDict(name) = ctrl
                End If
            End If

            ' Kiểm tra khai báo control có Type là AppliTech.Controls.ButtonSS 
            Match = controlButtonSSRegex.Match(line)
            If Match.Success Then
                Dim name = Match.Groups(1).Value
                ' There is no second group in this pattern, so type is "" until it is set to
                ' "Button" just below.
                Dim type = Match.Groups(2).Value
                ' Kiểm tra xem control đã được thêm chưa
                If Not controlsDict.ContainsKey(name) Then
                    controlsDict(name) = New ControlInfo() With {.Name = name, .Type = type}
                End If

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ctrl.Type = "Button"
                    ctrl.Name = name
                    controlsDict(name) = ctrl
                End If
            End If

            ' Kiểm tra dòng khai báo menu items
            Dim itemsAddRangeRegex As New Regex("Me\.(\w+)\.Items\.AddRange\(New System\.Windows\.Forms\.ToolStripItem\(\)\s*\{(.+?)\}\)")
            Match = itemsAddRangeRegex.Match(line)

            If Match.Success Then
                Dim ownerName = Match.Groups(1).Value  ' Lấy tên MenuStrip
                Dim menuItems = Match.Groups(2).Value.Split(","c)  ' Lấy danh sách các menu items
                ' With no MenuStrip, menuStripName is "" and never equals the non-empty owner
                ' captured by \w+.
                If ownerName = menuStripName Then
                    For Each item As String In menuItems
                        menuItemsList.Add(item.Trim().Replace("Me.", ""))  ' Thêm tên menu item vào danh sách
                    Next
                End If
            End If

            ' Kiểm tra gán Text
            Match = textRegex.Match(line)
            ' Property branches only update names already in controlsDict, so an assignment to a
            ' name that has not yet been declared is ignored.
            If Match.Success AndAlso controlsDict.ContainsKey(Match.Groups(1).Value) Then
                Dim name = Match.Groups(1).Value
                ' The CR marker is dropped and the LF marker becomes a line feed, each with the
                ' "&" joining it to the literals around it; afterwards every double quote is
                ' removed, including doubled quotes inside the caption.
                Dim text = Match.Groups(2).Value
                ' Loại bỏ các ký tự thừa như & Global.Microsoft.VisualBasic.ChrW(13), & Global.Microsoft.VisualBasic.ChrW(10)
                text = Regex.Replace(text, "\s*&\s*Global\.Microsoft\.VisualBasic\.ChrW\(13\)", "")
                ' Example: "A" & ChrW(13) & ChrW(10) & "B" (each with the Global prefix) loses the
                ' ChrW(13) part. The ChrW(10) part, with the & signs on both sides, becomes a line
                ' feed. Removing the quotes then leaves A, a line feed, then B.
                text = Regex.Replace(text, "\s*&\s*Global\.Microsoft\.VisualBasic\.ChrW\(10\)(\s*&)?\s*", vbLf)
                ' Loại bỏ khoảng trắng thừa
                text = text.Trim()
                text = text.Replace("""", "").Trim()

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ctrl.Text = text
                    controlsDict(name) = ctrl
                End If
            End If

            ' Kiểm tra gán Location
            Match = locationRegex.Match(line)
            ' A later Location line for the same control overwrites X and Y; the same holds for
            ' Size below.
            If Match.Success AndAlso controlsDict.ContainsKey(Match.Groups(1).Value) Then
                Dim name = Match.Groups(1).Value
                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ctrl.X = CInt(Match.Groups(2).Value)
                    ctrl.Y = CInt(Match.Groups(3).Value)
                    controlsDict(name) = ctrl
                End If
            End If

            ' Kiểm tra gán Size
            Match = sizeRegex.Match(line)
            If Match.Success AndAlso controlsDict.ContainsKey(Match.Groups(1).Value) Then
                Dim name = Match.Groups(1).Value

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ctrl.Width = CInt(Match.Groups(2).Value)
                    ctrl.Height = CInt(Match.Groups(3).Value)
                    controlsDict(name) = ctrl
                End If
            End If

            ' Kiểm tra gán Visible
            Match = visibleControlRegex.Match(line)
            If Match.Success AndAlso controlsDict.ContainsKey(Match.Groups(1).Value) Then
                Dim name = Match.Groups(1).Value

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ctrl.visible = Match.Groups(2).Value
                    controlsDict(name) = ctrl
                End If
            End If

            ' Kiểm tra gán BackColor
            Dim regexBackColor As New Regex("Me\.(\w+)\.BackColor\s*=\s*System\.Drawing\.Color\.FromArgb\(CType\(CType\((\d+),\s*Byte\),\s*Integer\),\s*CType\(CType\((\d+),\s*Byte\),\s*Integer\),\s*CType\(CType\((\d+),\s*Byte\),\s*Integer\)\)")
            Match = regexBackColor.Match(line)

            If Match.Success AndAlso controlsDict.ContainsKey(Match.Groups(1).Value) Then
                Dim name = Match.Groups(1).Value
                Dim r = Match.Groups(2).Value
                Dim g = Match.Groups(3).Value
                Dim b = Match.Groups(4).Value

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ctrl.BackColorR = r
                    ctrl.BackColorG = g
                    ctrl.BackColorB = b
                    controlsDict(name) = ctrl
                End If
            End If

            ' Kiểm tra gán màu nền System
            Dim regexSystemBackColor As New Regex("Me\.(\w+)\.BackColor\s*=\s*System\.Drawing\.SystemColors\.(\w+)")
            Match = regexSystemBackColor.Match(line)

            If Match.Success AndAlso controlsDict.ContainsKey(Match.Groups(1).Value) Then
                Dim name = Match.Groups(1).Value
                Dim sysColor = Match.Groups(2).Value

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ' The system colour name goes into BackColorR, leaving G and B as they were.
                    ctrl.BackColorR = sysColor
                    controlsDict(name) = ctrl
                End If
            End If

            ' Kiểm tra gán màu nền Color
            Dim regexColorBackColor As New Regex("Me\.(\w+)\.BackColor\s*=\s*System\.Drawing\.Color\.(?!FromArgb)(\w+)")
            Match = regexColorBackColor.Match(line)

            If Match.Success AndAlso controlsDict.ContainsKey(Match.Groups(1).Value) Then
                Dim name = Match.Groups(1).Value
                Dim color = Match.Groups(2).Value

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ' A named colour such as "White" is stored in BackColorB only.
                    ctrl.BackColorB = color
                    controlsDict(name) = ctrl
                End If
            End If

            ' Kiểm tra gán màu chữ
            Dim regexForeColorRGB As New Regex("Me\.(\w+)\.ForeColor\s*=\s*System\.Drawing\.Color\.FromArgb\(CType\(CType\((\d+),\s*Byte\),\s*Integer\),\s*CType\(CType\((\d+),\s*Byte\),\s*Integer\),\s*CType\(CType\((\d+),\s*Byte\),\s*Integer\)\)")
            ' All three components are set unconditionally, so RGB wins over any colour name given
            ' earlier.
            Match = regexForeColorRGB.Match(line)

            If Match.Success AndAlso controlsDict.ContainsKey(Match.Groups(1).Value) Then
                Dim name = Match.Groups(1).Value
                Dim r = Match.Groups(2).Value
                Dim g = Match.Groups(3).Value
                Dim b = Match.Groups(4).Value

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ctrl.ForeColorR = r
                    ctrl.ForeColorG = g
                    ctrl.ForeColorB = b
                    controlsDict(name) = ctrl
                End If
            End If

            ' Kiểm tra gán màu chữ System
            Dim regexSystemForeColor As New Regex("Me\.(\w+)\.ForeColor\s*=\s*System\.Drawing\.SystemColors\.(\w+)")
            Match = regexSystemForeColor.Match(line)

            If Match.Success AndAlso controlsDict.ContainsKey(Match.Groups(1).Value) Then
                Dim name = Match.Groups(1).Value
                Dim sysColor = Match.Groups(2).Value

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ' A system colour is applied only while ForeColorR is blank, so an RGB
                    ' foreground set earlier is kept.
                    If Trim(ctrl.ForeColorR) = "" Then
                        ctrl.ForeColorR = sysColor
                        controlsDict(name) = ctrl
                    End If
                End If
            End If

            ' Kiểm tra gán màu chữ Color
            Dim regexColorForeColor As New Regex("Me\.(\w+)\.ForeColor\s*=\s*System\.Drawing\.Color\.(\w+)")
            Match = regexColorForeColor.Match(line)

            If Match.Success AndAlso controlsDict.ContainsKey(Match.Groups(1).Value) Then
                Dim name = Match.Groups(1).Value
                Dim color = Match.Groups(2).Value

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    If Trim(ctrl.ForeColorR) = "" Then
                        ' The name is stored in ForeColorB only, leaving ForeColorR blank, so a
                        ' later SystemColors line can still set ForeColorR.
                        ctrl.ForeColorB = color
                        controlsDict(name) = ctrl
                    End If
                End If
            End If

            ' Kiểm tra gán Font
            Dim fontRegex As New Regex("Me\.(\w+)\.Font\s*=\s*New\s*System\.Drawing\.Font\(\s*""([^""]+)""\s*,\s*([\d\.]+)")
            Match = fontRegex.Match(line)

            If Match.Success AndAlso controlsDict.ContainsKey(Match.Groups(1).Value) Then
                Dim name = Match.Groups(1).Value
                Dim fontName = Match.Groups(2).Value
                Dim fontSize = Match.Groups(3).Value

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ctrl.FontName = fontName
                    ' Val reads the dot as the decimal point on any culture, and CInt rounds to
                    ' the nearest integer, ties to even: "8.25" gives 8, "9.75" gives 10, "8.5"
                    ' gives 8.
                    ctrl.FontSize = CInt(Val(fontSize))
                    controlsDict(name) = ctrl
                End If
            End If

            ' Kiểm tra gán Cursor
            Dim cursorRegex As New Regex("Me\.(\w+)\.Cursor\s*=\s*System\.Windows\.Forms\.Cursors\.(\w+)")
            Match = cursorRegex.Match(line)

            If Match.Success AndAlso controlsDict.ContainsKey(Match.Groups(1).Value) Then
                Dim name = Match.Groups(1).Value
                Dim cursorType = Match.Groups(2).Value

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(name, ctrl) Then
                    ctrl.Cursor = cursorType
                    controlsDict(name) = ctrl
                End If
            End If

            ' Kiểm tra thêm vào Panel
            Match = addControlsRegex.Match(line)
            ' The parent must be a known control, so "Me.Controls.Add" on the form itself never
            ' matches. Top-level controls therefore keep frame unset.
            If Match.Success AndAlso controlsDict.ContainsKey(Match.Groups(1).Value) Then
                Dim child = Match.Groups(2).Value

                Dim ctrl As ControlInfo
                If controlsDict.TryGetValue(child, ctrl) Then
                    ctrl.frame = Match.Groups(1).Value
                    controlsDict(child) = ctrl
                End If
            End If

            ' Kiểm tra Frmset
            Match = sizeFormRegex.Match(line)
            ' ClientSize is used rather than Size; if it appears more than once, the last value
            ' wins, and the title below works the same way.
            If Match.Success Then
                formWidth = Convert.ToInt32(Match.Groups(1).Value)
                formHeight = Convert.ToInt32(Match.Groups(2).Value)
            End If

            Match = titleFormRegex.Match(line)
            If Match.Success Then
                Title = Match.Groups(1).Value
            End If

        Next

        ' Builds one Program element holding a Form element and one Control element per
        ' controlsDict entry. Toolbar buttons and menu items are not included. Fields that are
        ' Nothing produce empty elements.
        Dim controls As Object() = New Object() {
            New XElement("Program",
                         New XElement("Form",
                                      New XElement("Prgid", prgID),
                                      New XElement("Title", Title),
                                      New XElement("SizeW", formWidth),
                                      New XElement("SizeH", formHeight)),
                         controlsDict.Select(Function(control) New XElement("Control",
                        New XElement("Name", control.Value.Name),
                        New XElement("Type", control.Value.Type),
                        New XElement("LocationX", control.Value.X),
                        New XElement("LocationY", control.Value.Y),
                        New XElement("SizeW", control.Value.Width),
                        New XElement("SizeH", control.Value.Height),
                        New XElement("Text", control.Value.Text),
                        New XElement("Visible", control.Value.visible),
                        New XElement("Frame", control.Value.frame),
                        New XElement("BackColorR", control.Value.BackColorR),
                        New XElement("BackColorG", control.Value.BackColorG),
                        New XElement("BackColorB", control.Value.BackColorB),
                        New XElement("FontName", control.Value.FontName),
                        New XElement("FontSize", control.Value.FontSize),
                        New XElement("ForeColorR", control.Value.ForeColorR),
                        New XElement("ForeColorG", control.Value.ForeColorG),
                        New XElement("ForeColorB", control.Value.ForeColorB),
                        New XElement("Cursor", control.Value.Cursor)))
                          )
         }

        ' Save the root XElement to XDocument
        Dim formDocument As New XDocument(controls)

        ' Save the XDocument to the specified file path
        formDocument.Save(Me.outputXmlPath)

    End Sub

End Class
