' Builds a Windows Forms window from an XML layout and a resx image file, then lets the user drag,
' resize, inspect and search its controls like a light designer preview. GenerateForm makes
' several passes over the same Control nodes, so the status bar, menu strip, tab control, tab
' pages and group boxes exist before the plain controls placed inside them. Each plain control is
' indexed in allControls by lower-cased name, and SaveInitialState snapshots it for F4. Mouse
' handlers push undo entries, click handlers reuse one details window, and Form_KeyDown drives
' search, restore, undo, size checks and Oracle lookups that need the public connection fields and
' NetPath set first.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports System.IO
Imports System.Xml
Imports Oracle.ManagedDataAccess.Client
Imports System.Drawing.Drawing2D

Public Class XmlToFormGenerator
    Private ReadOnly xmlPath As String
    ''' <summary>
    ''' Overwritten in GenerateForm by whether controlsDict has a TOOLBAR key, so the constructor
    ''' argument does not decide it. It also sets the form's ControlBox and hides unframed controls
    ''' above y 60.
    ''' </summary>
    Private haveToolbar As Boolean
    Private resxFilePath As String
    ''' <summary>
    ''' Reassigned in the MenuStrip pass to each node's name until the first MenuStrip is reached.
    ''' The menu-item pass then looks the strip up under this key, which throws KeyNotFoundException
    ''' if a listed menu item exists but no MenuStrip node does.
    ''' </summary>
    Private menuStripName As String = ""
    ''' <summary>
    ''' Names of menu items in the order they are added to the strip. A name with no
    ''' ToolStripMenuItem node of that name adds nothing.
    ''' </summary>
    Dim menuItemsList As New List(Of String)
    ''' <summary>
    ''' Only its TOOLBAR entry is read here; that entry's width, position and RGB back colour size
    ''' and colour the toolbar.
    ''' </summary>
    Private controlsDict As New Dictionary(Of String, DesignFileProcessor.ControlInfo)
    ''' <summary>
    ''' Each entry with non-blank Text becomes a toolbar button. The main pass also skips every node
    ''' whose name matches an entry, so no entry is built twice.
    ''' </summary>
    Private toolStripButtons As New List(Of DesignFileProcessor.ToolStripButtonInfo)
    ''' <summary>
    ''' Last-in first-out record of completed drags and resizes, filled by Control_MouseUp and
    ''' consumed one entry per Ctrl+Z by UndoLastAction.
    ''' </summary>
    Private undoStack As New Stack(Of ControlUndoInfo)

    ''' <summary>
    ''' Bounds captured at mouse-down, so mouse-up can tell whether the action changed anything and
    ''' what bounds to undo to.
    ''' </summary>
    Dim actionStartBounds As Rectangle
    Private activeControl As Control
    ''' <summary>
    ''' Oracle connection parts used by the F5, Shift+F5 and F7 lookups; each is trimmed when the
    ''' connection string is built. PRGID also names the form and prefixes its title.
    ''' </summary>
    Public Schema, Host, Pass, Service As String
    Public PRGID As String
    Public Port As String
    ''' <summary>
    ''' Folder holding the unit source files that ShowSlistUsing scans.
    ''' </summary>
    Public NetPath As String
    ''' <summary>
    ''' Pairs of unit id and list-window name found by ShowSlistUsing. It is only ever added to, so
    ''' repeated F5 presses add duplicates, which HighlightControls_UsingSlist_FromList collapses
    ''' with Distinct.
    ''' </summary>
    Public slistList As New List(Of (String, String))
    ''' <summary>
    ''' Filled by GetSlistUsing's second query with PRGID and PRGNM. Fill appends to the rows
    ''' already there and ShowSlistUsing uses only the first matching row, so repeated calls do not
    ''' change the names shown.
    ''' </summary>
    Public Slist As New DataTable
    ''' <summary>
    ''' Handed unchanged to the details window by Control_Click; this class never writes to it.
    ''' </summary>
    Public smrItem As New Dictionary(Of String, String)()
    ''' <summary>
    ''' The PNG must exist when the class is constructed, because bmp and ico are built from it as
    ''' field initialisers.
    ''' </summary>
    Dim iconPathPng As String = Path.Combine(Application.StartupPath, "icon", "cocktail.png")
    ''' <summary>
    ''' GenerateForm rewrites this file from ico on every call.
    ''' </summary>
    Dim iconPathIco As String = Path.Combine(Application.StartupPath, "icon", "cocktail.ico")
    Dim bmp As New Bitmap(iconPathPng)
    ''' <summary>
    ''' Icon made from the PNG's icon handle and shared by the generated form and every details
    ''' window.
    ''' </summary>
    Dim ico As Icon = Icon.FromHandle(bmp.GetHicon())

    ''' <summary>
    ''' Only stores the layout inputs; nothing is read or built until GenerateForm runs.
    ''' </summary>
    Sub New(xmlPath As String, haveToolbar As Boolean, resxFilePath As String, menuStripName As String, menuItemsList As List(Of String), controlsDict As Dictionary(Of String, DesignFileProcessor.ControlInfo), toolStripButtons As List(Of DesignFileProcessor.ToolStripButtonInfo))
        Me.xmlPath = xmlPath
        Me.haveToolbar = haveToolbar
        Me.resxFilePath = resxFilePath
        Me.menuStripName = menuStripName
        Me.menuItemsList = menuItemsList
        Me.controlsDict = controlsDict
        Me.toolStripButtons = toolStripButtons
    End Sub

    ''' <summary>
    ''' Reads the layout and returns the built form without showing it. The passes run in a fixed
    ''' order (toolbar, status bar, menu strip, menu items, tab control, tab pages, group boxes,
    ''' then all other controls), because later passes find containers in dictionaries filled by
    ''' earlier ones. Missing numeric nodes read as 0, since Convert.ToInt32 returns 0 for Nothing,
    ''' but a missing Form node throws.
    ''' </summary>
    Public Function GenerateForm() As Form
        Dim xmlDoc As New XmlDocument()
        xmlDoc.Load(xmlPath)
        ' Toolbar images are keyed as "<ButtonName>.Image" and each is scaled to 24 x 24. The
        ' dictionary is empty when the resx path does not exist.
        Dim resxData As Dictionary(Of String, Image) = ReadResxFile(resxFilePath, 24, 24)
        Dim formNode As XmlNode = xmlDoc.SelectSingleNode("//Form")
        Dim formTitle As String = formNode.SelectSingleNode("Title")?.InnerText
        ' Layout sizes are padded by fixed margins. For example, SizeW 800 and SizeH 600 give an
        ' 816 x 639 form, and FWidth and FHeight keep these for F4.
        Dim formWidth As Integer = Convert.ToInt32(formNode.SelectSingleNode("SizeW")?.InnerText) + 16
        Dim formHeight As Integer = Convert.ToInt32(formNode.SelectSingleNode("SizeH")?.InnerText) + 39
        FWidth = formWidth
        FHeight = formHeight
        ' Replaces any existing cocktail.ico each time a form is generated.
        Using fs As New FileStream(iconPathIco, FileMode.Create)
            ico.Save(fs)
        End Using
        Dim toolbarControl As DesignFileProcessor.ControlInfo
        ' Whether a toolbar exists is taken from controlsDict, not from the constructor argument.
        If controlsDict.TryGetValue("TOOLBAR", toolbarControl) Then
            haveToolbar = True
        Else
            haveToolbar = False
        End If
        ' ControlBox follows haveToolbar, so a layout without TOOLBAR gets no title-bar buttons;
        ' F1 still closes the form.
        generatedForm = New Form With {
            .Text = $"{PRGID}_{formTitle}", .Size = New Drawing.Size(formWidth, formHeight), .StartPosition = FormStartPosition.CenterScreen, .BackColor = Color.FromArgb(225, 235, 245), .FormBorderStyle = FormBorderStyle.Sizable, .KeyPreview = True, .Icon = ico, .ControlBox = haveToolbar, .Name = PRGID
        }
        ' KeyPreview, set above, lets Form_KeyDown see keys even while a child control has focus.
        AddHandler generatedForm.KeyDown, AddressOf Form_KeyDown
        ' Every Control node anywhere in the XML, in document order. Each pass below re-reads the
        ' fields it needs from these nodes.
        Dim controlNodes As XmlNodeList = xmlDoc.SelectNodes("//Control")
        ' Per-build maps from layout name to created container, used to resolve each node's Frame
        ' value.
        Dim tabControls As New Dictionary(Of String, TabControl)()
        Dim tabPages As New Dictionary(Of String, TabPage)()
        Dim groupBoxes As New Dictionary(Of String, GroupBox)
        Dim menuStrips As New Dictionary(Of String, MenuStrip)()
        Dim toolStripMenuItems As New Dictionary(Of String, ToolStripMenuItem)
        Dim toolbarStrip As New ToolStrip()
        Dim toolbarPanel As New Panel()
        ' A toolbar width of 0 means the full form width; for example, a 0-width toolbar on an
        ' 816-wide form becomes 816 x 46. The strip sits at 0,0 inside a panel placed at the
        ' toolbar's X,Y and coloured to match.
        If controlsDict.TryGetValue("TOOLBAR", toolbarControl) Then
            Dim toolbarWidth As Integer = 0
            If toolbarControl.Width = 0 Then
                toolbarWidth = formWidth
            Else
                toolbarWidth = toolbarControl.Width
            End If

            toolbarStrip.Name = toolbarControl.Name
            toolbarStrip.Location = New Point(0, 0)
            toolbarStrip.Size = New Size(toolbarWidth, 46)
            ' The TOOLBAR entry's R, G and B must each convert to an integer from 0 to 255, or the
            ' colour cannot be built.
            toolbarStrip.BackColor = Color.FromArgb(CInt(toolbarControl.BackColorR), CInt(toolbarControl.BackColorG), CInt(toolbarControl.BackColorB))

            toolbarStrip.Dock = DockStyle.None
            toolbarStrip.AutoSize = False

            toolbarPanel.Name = "ToolStripPanel"
            toolbarPanel.Location = New Point(toolbarControl.X, toolbarControl.Y)
            toolbarPanel.Size = New Size(toolbarWidth, 46)
            toolbarPanel.BackColor = toolbarStrip.BackColor
            toolbarPanel.Controls.Add(toolbarStrip)

            toolbarPanel.SendToBack()
            haveToolbar = True
        Else
            haveToolbar = False
        End If
        Dim buttonSpace As Integer = gripSize
        For Each button In toolStripButtons
            ' Buttons with blank text are left off the toolbar entirely.
            If Trim(button.Text) <> "" Then
                Dim newButton As New ToolStripButton()
                AddHandler newButton.Click, AddressOf Menu_Click
                newButton.Name = button.Name

                ' The resx must hold a "<Name>.Image" entry for every button placed here.
                ' Otherwise the dictionary indexer throws KeyNotFoundException and the build
                ' stops.
                newButton.Image = resxData($"{button.Name}.Image")
                newButton.ImageAlign = ContentAlignment.TopCenter
                newButton.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                newButton.TextImageRelation = TextImageRelation.ImageAboveText
                newButton.Text = button.Text
                newButton.AutoSize = True
                ' ImageScaling None keeps the image at the 24 x 24 size ReadResxFile produced.
                newButton.ImageScaling = ToolStripItemImageScaling.None
                ' A non-blank Visible value is converted to Boolean; a blank one leaves the button
                ' visible.
                If Trim(button.Visible) <> "" Then
                    newButton.Visible = button.Visible
                End If
                toolbarStrip.Items.Add(newButton)

                toolbarStrip.SendToBack()
                ' Menu_Click, added first, does nothing; ToolbarButton_Click opens the details window.
                AddHandler newButton.Click, AddressOf ToolbarButton_Click
                buttonSpace += newButton.Width + 2
            End If

        Next
        ' Status bar pass: it handles only the node named STATUSBAR and builds the lamp picture
        ' and the txtStatus box inside it.
        For Each node As XmlNode In controlNodes
            Dim name As String = node.SelectSingleNode("Name")?.InnerText
            Dim type As String = node.SelectSingleNode("Type")?.InnerText
            Dim x As Integer = Convert.ToInt32(node.SelectSingleNode("LocationX")?.InnerText)
            Dim y As Integer = Convert.ToInt32(node.SelectSingleNode("LocationY")?.InnerText)
            Dim width As Integer = Convert.ToInt32(node.SelectSingleNode("SizeW")?.InnerText)
            Dim height As Integer = Convert.ToInt32(node.SelectSingleNode("SizeH")?.InnerText)
            Dim backColorR As String = node.SelectSingleNode("BackColorR")?.InnerText
            Dim backColorG As String = node.SelectSingleNode("BackColorG")?.InnerText
            Dim backColorB As String = node.SelectSingleNode("BackColorB")?.InnerText

            ' STATUSBAR is matched by Name, not Type, and only the first one is built. txtStatus
            ' is shown only when the layout has a STATUSBAR; without one, F4, a failed search and
            ' a clean F8 check write to a box that is never placed.
            If name = "STATUSBAR" Then
                ' The panel is 3 px wider than the layout says. Its colour comes straight from the
                ' node's numeric R, G and B, with no named-colour fallback as in the main pass.
                Dim statusBarPanel As New Panel With {
                    .Name = name, .Location = New Point(x, y), .Size = New Size(width + 3, height), .Visible = True, .BackColor = Color.FromArgb(CInt(backColorR), CInt(backColorG), CInt(backColorB)), .BorderStyle = BorderStyle.FixedSingle}
                ' The bar and its children are never entered in allControls, so F4, Ctrl+F, F8 and
                ' the highlight routines leave them alone.
                generatedForm.Controls.Add(statusBarPanel)
                ' Image.FromFile keeps the file open until the image is disposed, so the picture
                ' is copied into a 20 x 22 bitmap and the original is released.
                Dim originalImage As Image = Image.FromFile(Path.Combine(Application.StartupPath, "icon", "DenkyuOff.png"))

                ' Tạo một đối tượng Bitmap từ hình ảnh gốc với kích thước mong muốn
                Dim resizedImage As New Bitmap(originalImage, New Size(20, 22))
                originalImage.Dispose()
                ' Thêm PictureBox cho đèn vào STATUSBAR
                Dim denkyu As New PictureBox With {
                    .Name = "denkyu", .Location = New Point(9, 4), .Size = New Size(20, 22), .Visible = True, .BorderStyle = BorderStyle.None, .Image = resizedImage
                }
                statusBarPanel.Controls.Add(denkyu)
                ' Thêm TextBox cho trạng thái vào STATUSBAR
                txtStatus = New TextBox With {
                    .Name = "STTText", .Location = New Point(36, 5), .Size = New Size(width - 80, height - 12), .Visible = True, .BorderStyle = BorderStyle.Fixed3D, .BackColor = Color.FromArgb(CInt(backColorR), CInt(backColorG), CInt(backColorB)), .Multiline = True
                }
                ' The box size is taken from the bar's size; for example, a 600 x 30 bar gives a
                ' 520 x 18 box at 36,5.
                statusBarPanel.Controls.Add(txtStatus)
                ' Thêm các sự kiện cần thiết
                AddHandler statusBarPanel.MouseDown, AddressOf Control_MouseDown
                AddHandler statusBarPanel.MouseMove, AddressOf Control_MouseMove
                AddHandler statusBarPanel.MouseUp, AddressOf Control_MouseUp
                ' The lamp and panel can be dragged and resized; txtStatus gets no mouse handlers,
                ' so pressing on it does not move the bar.
                AddHandler denkyu.MouseDown, AddressOf Control_MouseDown
                AddHandler denkyu.MouseMove, AddressOf Control_MouseMove
                AddHandler denkyu.MouseUp, AddressOf Control_MouseUp
                Exit For ' Chỉ xử lý STATUSBAR một lần, nên thoát khỏi vòng lặp khi đã xử lý
            End If

        Next
        ' Builds only the first MenuStrip node. Because menuStripName is overwritten for each node
        ' visited, it holds that strip's name after the loop, or the last node's name if there is
        ' no strip.
        For Each node As XmlNode In controlNodes
            Dim name As String = node.SelectSingleNode("Name")?.InnerText
            Dim type As String = node.SelectSingleNode("Type")?.InnerText
            Dim x As Integer = Convert.ToInt32(node.SelectSingleNode("LocationX")?.InnerText)
            Dim y As Integer = Convert.ToInt32(node.SelectSingleNode("LocationY")?.InnerText)
            Dim width As Integer = Convert.ToInt32(node.SelectSingleNode("SizeW")?.InnerText)
            Dim height As Integer = Convert.ToInt32(node.SelectSingleNode("SizeH")?.InnerText)
            menuStripName = name
            Select Case type
                Case "MenuStrip"
                    Dim menuStrip As New MenuStrip With {
                        .Name = name, .Location = New Point(x, y), .Size = New Size(width, height)
                    }
                    menuStrips(name) = menuStrip

                    allControls(name.ToLower()) = menuStrip
                    generatedForm.Controls.Add(menuStrip)
                    Exit For

            End Select
        Next

        ' Menu items follow menuItemsList order, not layout order. Each listed name adds every
        ' ToolStripMenuItem node with that name to the strip, and clicking an item opens it in the
        ' details window.
        For Each menu In menuItemsList
            For Each node As XmlNode In controlNodes
                Dim name As String = node.SelectSingleNode("Name")?.InnerText
                Dim type As String = node.SelectSingleNode("Type")?.InnerText
                Dim width As Integer = Convert.ToInt32(node.SelectSingleNode("SizeW")?.InnerText)
                Dim height As Integer = Convert.ToInt32(node.SelectSingleNode("SizeH")?.InnerText)
                Dim textMenu As String = node.SelectSingleNode("Text")?.InnerText
                If (menu = name AndAlso type = "ToolStripMenuItem") Then
                    Dim menuStripItem As New ToolStripMenuItem With {
                        .Name = name, .Size = New Size(width, height), .Text = textMenu
                    }
                    toolStripMenuItems(name) = menuStripItem

                    menuStrips(menuStripName).Items.Add(menuStripItem)
                    AddHandler menuStripItem.Click, AddressOf MenuStripItem_Click
                End If
            Next
        Next


        ' Only the first TabControl node is built. Tab pages whose Frame names any other tab
        ' control are reported on the console and never placed.
        For Each node As XmlNode In controlNodes
            Dim name As String = node.SelectSingleNode("Name")?.InnerText
            Dim type As String = node.SelectSingleNode("Type")?.InnerText
            Dim x As Integer = Convert.ToInt32(node.SelectSingleNode("LocationX")?.InnerText)
            Dim y As Integer = Convert.ToInt32(node.SelectSingleNode("LocationY")?.InnerText)
            Dim width As Integer = Convert.ToInt32(node.SelectSingleNode("SizeW")?.InnerText)
            Dim height As Integer = Convert.ToInt32(node.SelectSingleNode("SizeH")?.InnerText)
            Select Case type
                Case "TabControl"
                    Dim tabControl As New TabControl With {
                        .Name = name, .Location = New Point(x, y), .Size = New Size(width, height)
                    }
                    tabControls(name) = tabControl

                    allControls(name.ToLower()) = tabControl
                    generatedForm.Controls.Add(tabControl)
                    Exit For

            End Select
        Next
        For Each node As XmlNode In controlNodes
            Dim name As String = node.SelectSingleNode("Name")?.InnerText
            Dim type As String = node.SelectSingleNode("Type")?.InnerText
            Dim x As Integer = Convert.ToInt32(node.SelectSingleNode("LocationX")?.InnerText)
            Dim y As Integer = Convert.ToInt32(node.SelectSingleNode("LocationY")?.InnerText)
            Dim width As Integer = Convert.ToInt32(node.SelectSingleNode("SizeW")?.InnerText)
            Dim height As Integer = Convert.ToInt32(node.SelectSingleNode("SizeH")?.InnerText)
            Dim text As String = node.SelectSingleNode("Text")?.InnerText
            Dim frame As String = node.SelectSingleNode("Frame")?.InnerText
            Select Case type
                Case "TabPage"
                    ' Pages take the form's fixed back colour, not the node's colours.
                    Dim tabPage As New TabPage With {
                        .Name = name, .Location = New Point(x, y), .Size = New Size(width, height), .Text = text, .BackColor = Color.FromArgb(225, 235, 245)
                    }
                    tabPages(name) = tabPage
                    ' Pages are indexed even when no tab control takes them, so F4 and search
                    ' still reach them.
                    allControls(name.ToLower) = tabPage

                    ' Thêm TabPage vào TabControl đúng
                    If Not String.IsNullOrEmpty(frame) AndAlso tabControls.ContainsKey(frame) Then
                        tabControls(frame).TabPages.Add(tabPage)
                        AddHandler tabPage.Click, AddressOf Control_Click
                    Else
                        Console.WriteLine($"⚠ Không tìm thấy TabControl chứa: {name}")
                    End If

            End Select
        Next
        ' Group boxes are built in document order, so one can nest in another only if the parent's
        ' node comes earlier. Otherwise the lookup misses and the box goes on the form.
        For Each node As XmlNode In controlNodes
            Dim name As String = node.SelectSingleNode("Name")?.InnerText
            Dim type As String = node.SelectSingleNode("Type")?.InnerText
            Dim x As Integer = Convert.ToInt32(node.SelectSingleNode("LocationX")?.InnerText)
            Dim y As Integer = Convert.ToInt32(node.SelectSingleNode("LocationY")?.InnerText)
            Dim width As Integer = Convert.ToInt32(node.SelectSingleNode("SizeW")?.InnerText)
            Dim height As Integer = Convert.ToInt32(node.SelectSingleNode("SizeH")?.InnerText)
            Dim text As String = node.SelectSingleNode("Text")?.InnerText
            Dim frame As String = node.SelectSingleNode("Frame")?.InnerText
            Select Case type
                Case "GroupBox"
                    Dim groupBox As New GroupBox With {
                        .Name = name, .Location = New Point(x, y), .Size = New Size(width, height), .Text = text
                    }
                    groupBoxes(name) = groupBox
                    allControls(name.ToLower) = groupBox
                    If Not String.IsNullOrEmpty(frame) Then
                        ' Nếu GroupBox có Frame chứa, ưu tiên kiểm tra cha chỉ định
                        If tabPages.ContainsKey(frame) Then
                            tabPages(frame).Controls.Add(groupBox)
                        ElseIf tabControls.ContainsKey(frame) Then
                            tabControls(frame).Controls.Add(groupBox)
                        ElseIf groupBoxes.ContainsKey(frame) Then
                            groupBoxes(frame).Controls.Add(groupBox)
                        Else
                            ' Nếu không tìm thấy cha chỉ định, thêm vào generatedForm
                            generatedForm.Controls.Add(groupBox)
                        End If
                    Else
                        ' Nếu GroupBox không có Frame chứa, thêm vào generatedForm
                        generatedForm.Controls.Add(groupBox)
                    End If
                    ' Group box clicks go to PANEL_Click rather than Control_Click; the boxes can
                    ' be dragged and resized like other controls.
                    AddHandler groupBox.Click, AddressOf PANEL_Click
                    AddHandler groupBox.MouseDown, AddressOf Control_MouseDown
                    AddHandler groupBox.MouseMove, AddressOf Control_MouseMove
                    AddHandler groupBox.MouseUp, AddressOf Control_MouseUp

            End Select
        Next
        ' Next free index in hiddenControls. It stays 0 when no control is saved hidden, which
        ' leaves hiddenControls as Nothing.
        Dim hiddenCount As Integer = 0


        ' Main pass. A node is skipped when its type is a container or unlisted, its name matches
        ' the message, mode, status or toolbar patterns, it names a toolbar button, or its X is
        ' negative. The rest are created, styled, hidden where the rules say, wired to the shared
        ' handlers and placed in their Frame.
        For Each node As XmlNode In controlNodes
            Dim name As String = node.SelectSingleNode("Name")?.InnerText
            Dim type As String = node.SelectSingleNode("Type")?.InnerText
            Dim x As Integer = Convert.ToInt32(node.SelectSingleNode("LocationX")?.InnerText)
            Dim y As Integer = Convert.ToInt32(node.SelectSingleNode("LocationY")?.InnerText)
            Dim width As Integer = Convert.ToInt32(node.SelectSingleNode("SizeW")?.InnerText)
            Dim height As Integer = Convert.ToInt32(node.SelectSingleNode("SizeH")?.InnerText)
            Dim text As String = node.SelectSingleNode("Text")?.InnerText
            Dim frame As String = node.SelectSingleNode("Frame")?.InnerText
            Dim backColorR As String = node.SelectSingleNode("BackColorR")?.InnerText
            Dim backColorG As String = node.SelectSingleNode("BackColorG")?.InnerText
            Dim backColorB As String = node.SelectSingleNode("BackColorB")?.InnerText
            Dim visible As String = node.SelectSingleNode("Visible")?.InnerText
            Dim fontName As String = node.SelectSingleNode("FontName")?.InnerText
            Dim fontSize As String = node.SelectSingleNode("FontSize")?.InnerText
            Dim foreColorR As String = node.SelectSingleNode("ForeColorR")?.InnerText
            Dim foreColorG As String = node.SelectSingleNode("ForeColorG")?.InnerText
            Dim foreColorB As String = node.SelectSingleNode("ForeColorB")?.InnerText
            Dim cursor As String = node.SelectSingleNode("Cursor")?.InnerText

            If type = "GroupBox" OrElse type = "TabPage" Then
                Continue For
            End If
            Dim control As Control = Nothing
            Select Case type
                Case "Button"
                    control = New Button()
                Case "Label"
                    control = New Label()
                Case "TextBox"
                    control = New TextBox()
                Case "CheckBox"
                    control = New CheckBox()
                Case "ToolStrip"
                    control = New ToolStrip()
                Case "ToolStripButton"
                    ' A ToolStripButton node that is not in the toolbar list is built as a
                    ' TextBox.
                    control = New TextBox()
                Case "TabPage"
                    control = New TabPage()
                Case "RadioButton"
                    control = New RadioButton()
                Case "ListBox"
                    control = New ListBox()
                Case "PictureBox"
                    control = New PictureBox()
                Case "ComboBox"
                    control = New ComboBox()
                Case "ListView"
                    control = New ListView()
                Case "PanelSS"
                    control = New Panel()
                Case "MenuStrip", "ToolStripMenuItem", "ToolStripSeparator"  ' Bỏ qua các control không tương thích
                    Continue For
            End Select
            ' Types not listed above leave control as Nothing and are dropped.
            If control Is Nothing Then Continue For
            ' These are case-sensitive substring tests; for example, TX_Message1 is skipped, but
            ' TX_MESSAGE does not match the first pattern.
            If name.Contains("TX_Message") Or name.Contains("PNL_MESSAGE") Or name.Contains("STATUSBAR") Or name.Contains("TX_Mode") Or name.Contains("TOOLBAR") Then
                Continue For
            End If

            Dim foundInToolbar As Boolean
            foundInToolbar = toolStripButtons.Any(Function(btn)
                                                      Return btn.Name = name
                                                  End Function)
            If foundInToolbar Then
                Continue For
            End If
            If x < 0 Then
                Continue For
            End If

            ' Each TextBox is replaced by a new multiline one, because only a multiline box takes
            ' the layout height instead of a font-fixed height. Cross is the only cursor value
            ' applied.
            If type = "TextBox" Then
                control = New TextBox With {
                    .Multiline = True
                }
                If cursor = "Cross" Then
                    control.Cursor = Cursors.Cross
                End If
            End If

            control.Name = name
            ' space is 0, so position and width come straight from the layout; any other value
            ' shifts every control right and widens it by the same amount.
            control.Location = New Point(x + space, y)
            control.Size = New Size(width + space, height)
            ' A non-blank FontName needs a FontSize that converts to Single, such as "9.75"; a
            ' blank size makes CSng throw.
            If Trim(fontName) <> "" Then
                control.Font = New Font(fontName, CSng(fontSize))  ' Chuyển đổi fontSize từ String sang Single
            End If

            control.Visible = True


            ' A non-blank Visible string is converted to Boolean. Controls saved as "False" or
            ' "false" are recorded in hiddenControls, so F4 restores them hidden and Ctrl+H can
            ' reveal them.
            If Trim(visible) <> "" Then
                control.Visible = visible
                If visible = "False" Or visible = "false" Then


                    ' ReDim Preserve grows the array by one per hidden control; hiddenCount is the
                    ' next free index.
                    ReDim Preserve hiddenControls(hiddenCount)
                    hiddenControls(hiddenCount) = name
                    hiddenCount += 1
                End If
            End If


            ' When a toolbar exists, unframed controls above y 60 fall in the toolbar band and are
            ' hidden. For example, a control at y 40 with no Frame is hidden, but one at y 40
            ' inside a group box is not.
            If (y < 60) And (Trim(frame) = "") And haveToolbar Then
                control.Visible = False
            End If
            ' Names containing Denkyu, with that exact case, are always hidden.
            If name.Contains("Denkyu") Then
                control.Visible = False
            End If
            ' If G is non-blank, R, G and B are numbers. Otherwise R alone names a SystemColors
            ' property, or else B alone names a Color property, read by reflection. For example, R
            ' "Control" with G and B blank gives SystemColors.Control; a name that is not such a
            ' property makes GetProperty return Nothing and GetValue throw.
            If Trim(backColorG) <> "" Then
                control.BackColor = Color.FromArgb(CInt(backColorR), CInt(backColorG), CInt(backColorB))
            ElseIf Trim(backColorR) <> "" Then
                Dim namedColor As Color = GetType(SystemColors).GetProperty(backColorR).GetValue(Nothing)
                control.BackColor = namedColor
            ElseIf Trim(backColorB) <> "" Then
                Dim namedColor As Color = GetType(Color).GetProperty(backColorB).GetValue(Nothing)
                control.BackColor = namedColor
            End If

            ' The fore colour follows the same three-way rule as the back colour.
            If Trim(foreColorG) <> "" Then
                control.ForeColor = Color.FromArgb(CInt(foreColorR), CInt(foreColorG), CInt(foreColorB))
            ElseIf Trim(foreColorR) <> "" Then
                Dim namedColor As Color = GetType(SystemColors).GetProperty(foreColorR).GetValue(Nothing)
                control.ForeColor = namedColor
            ElseIf Trim(foreColorB) <> "" Then
                Dim namedColor As Color = GetType(Color).GetProperty(foreColorB).GetValue(Nothing)
                control.ForeColor = namedColor
            End If

            ' Empty or missing Text keeps the control's default text.
            If Not String.IsNullOrEmpty(text) Then
                control.Text = text
            End If
            ' For names containing RMODE or SYSDT, the rules above are overridden: the node's own
            ' Visible value is used, or True when blank, and the control is moved 5 px up and
            ' left.
            If name.Contains("RMODE") Or name.Contains("SYSDT") Then
                If Trim(visible) <> "" Then
                    control.Visible = visible
                Else
                    control.Visible = True
                End If
                control.Location = New Point(x - 5, y - 5)
                control.BringToFront()
                toolbarPanel.Controls.Add(control)

            End If
            ' Until the control is placed on the form, Visible reads its own setting, which the
            ' rules above have settled; F4 restores it from hiddenAtBuild.
            If Not control.Visible Then hiddenAtBuild.Add(name)
            ' A click opens the control in the details window, and the mouse events let it be
            ' dragged, or resized by its lower-right corner.
            AddHandler control.Click, AddressOf Control_Click
            AddHandler control.GotFocus, AddressOf Control_Focus
            AddHandler control.Leave, AddressOf Control_Leave
            AddHandler control.MouseDown, AddressOf Control_MouseDown
            AddHandler control.MouseMove, AddressOf Control_MouseMove
            AddHandler control.MouseUp, AddressOf Control_MouseUp

            ' The Frame lookup checks tab pages, then the tab control, then group boxes. An
            ' unknown Frame puts the control on the form at its layout position.
            If Not String.IsNullOrEmpty(frame) Then
                If tabPages.ContainsKey(frame) Then
                    tabPages(frame).Controls.Add(control)
                ElseIf tabControls.ContainsKey(frame) Then
                    tabControls(frame).Controls.Add(control)
                ElseIf groupBoxes.ContainsKey(frame) Then
                    groupBoxes(frame).Controls.Add(control)
                Else
                    generatedForm.Controls.Add(control)
                End If
            Else
                generatedForm.Controls.Add(control)
            End If
            ' Keys are lower-cased names, so when names repeat or differ only in case, only the
            ' last control is kept here.
            allControls(name.ToLower) = control
        Next


        ' Added last, the panel sits behind the controls added before it in z-order. It is added
        ' even without a TOOLBAR entry.
        generatedForm.Controls.Add(toolbarPanel)
        ' The snapshot must come after all placement, so that F4 restores the layout as built.
        SaveInitialState()
        Return generatedForm
    End Function
    ''' <summary>
    ''' The form being built. The handlers and shortcuts all act on it, so they rely on GenerateForm
    ''' having run.
    ''' </summary>
    Dim generatedForm As Form
    Private txtStatus As New TextBox

    ''' <summary>
    ''' Left button only. A press within gripSize of both the right and bottom edges starts a
    ''' resize, for example at 92,32 on a 100 x 40 control; anywhere else starts a drag. Both cases
    ''' record actionStartBounds for the undo entry made on mouse-up.
    ''' </summary>
    Private Sub Control_MouseDown(sender As Object, e As MouseEventArgs)
        Dim ctrl = DirectCast(sender, Control)
        If e.Button = MouseButtons.Left AndAlso e.X >= ctrl.Width - gripSize AndAlso e.Y >= ctrl.Height - gripSize Then
            isResizing = True
            resizeStartMouse = Control.MousePosition
            resizeStartSize = ctrl.Size
            actionStartBounds = ctrl.Bounds
        ElseIf e.Button = MouseButtons.Left Then
            isDragging = True
            ' dragOffset is in the control's own coordinates, and MouseMove compares later points
            ' with it.
            dragOffset = e.Location
            activeControl = sender
            actionStartBounds = activeControl.Bounds
        End If
    End Sub

    ''' <summary>
    ''' While dragging, the control moves by the pointer's distance from dragOffset in its own
    ''' coordinates; because the control follows the pointer, that offset holds on each move.
    ''' Otherwise the cursor shows the resize arrow over the corner grip, and a resize in progress
    ''' updates the size.
    ''' </summary>
    Private Sub Control_MouseMove(sender As Object, e As MouseEventArgs)
        Dim ctrl = DirectCast(sender, Control)
        If isDragging Then
            ctrl.Left += e.X - dragOffset.X
            ctrl.Top += e.Y - dragOffset.Y
        Else
            If e.X >= ctrl.Width - gripSize AndAlso e.Y >= ctrl.Height - gripSize Then
                ctrl.Cursor = Cursors.SizeNWSE
            Else
                ctrl.Cursor = Cursors.Default
            End If

            If isResizing Then
                ' The size is the start size plus the total pointer travel in screen coordinates,
                ' with a floor of 30 x 20. For example, a 100 x 40 start with travel +25, -30
                ' gives 125 x 20.
                Dim currentPos = Control.MousePosition
                Dim deltaX = currentPos.X - resizeStartMouse.X
                Dim deltaY = currentPos.Y - resizeStartMouse.Y
                Dim newWidth = Math.Max(30, resizeStartSize.Width + deltaX)
                Dim newHeight = Math.Max(20, resizeStartSize.Height + deltaY)
                ctrl.Size = New Size(newWidth, newHeight)
            End If
        End If
    End Sub

    Private Sub Control_MouseUp(sender As Object, e As MouseEventArgs)
        ' The flags are shared by all controls, so mouse-up on any control ends the current
        ' action.
        Dim wasActing As Boolean = isDragging OrElse isResizing
        isDragging = False
        isResizing = False
        Dim ctrl = CType(sender, Control)
        ' An entry is pushed only at the end of a drag or resize whose bounds differ from
        ' actionStartBounds, so a plain or right click adds nothing to the undo stack.
        If wasActing AndAlso ctrl.Bounds <> actionStartBounds Then
            undoStack.Push(New ControlUndoInfo With {
                .Target = ctrl,
                .OldBounds = actionStartBounds,
                .NewBounds = ctrl.Bounds
            })
        End If
    End Sub


    Private Sub Menu_Click(sender As Object, e As EventArgs)
    End Sub
    ''' <summary>
    ''' One details window is reused by all four click handlers. It is created when absent or
    ''' closed, placed 12 px left of the form's right edge at its top, and otherwise updated with
    ''' the clicked control.
    ''' </summary>
    Private detailsForm As details
    Private Sub PANEL_Click(sender As Object, e As EventArgs)
        Dim control As GroupBox = CType(sender, GroupBox)
        If detailsForm Is Nothing OrElse detailsForm.IsDisposed Then
            detailsForm = New details(control, generatedForm.Width, generatedForm.Height)
            detailsForm.StartPosition = FormStartPosition.Manual
            detailsForm.Location = New Point(generatedForm.Left + generatedForm.Width - 12, generatedForm.Top)
            detailsForm.Icon = ico
            detailsForm.Show()
        Else
            detailsForm.UpdateControl_Panel(control, generatedForm.Width, generatedForm.Height)

        End If


    End Sub

    ''' <summary>
    ''' Same reuse pattern for menu items, using the menu-strip update.
    ''' </summary>
    Private Sub MenuStripItem_Click(sender As Object, e As EventArgs)
        Dim control As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        If detailsForm Is Nothing OrElse detailsForm.IsDisposed Then
            detailsForm = New details(control, generatedForm.Width, generatedForm.Height)
            detailsForm.StartPosition = FormStartPosition.Manual
            detailsForm.Location = New Point(generatedForm.Left + generatedForm.Width - 12, generatedForm.Top)
            detailsForm.Icon = ico
            detailsForm.Show()
        Else
            detailsForm.UpdateControl_MenuStrip(control, generatedForm.Width, generatedForm.Height)

        End If


    End Sub

    ''' <summary>
    ''' Same reuse pattern for toolbar buttons, using the tool-strip update.
    ''' </summary>
    Private Sub ToolbarButton_Click(sender As Object, e As EventArgs)
        Dim control As ToolStripButton = CType(sender, ToolStripButton)
        If detailsForm Is Nothing OrElse detailsForm.IsDisposed Then
            detailsForm = New details(control, generatedForm.Width, generatedForm.Height)
            detailsForm.StartPosition = FormStartPosition.Manual
            detailsForm.Location = New Point(generatedForm.Left + generatedForm.Width - 12, generatedForm.Top)
            detailsForm.Icon = ico
            detailsForm.Show()
        Else
            detailsForm.UpdateControl_ToolStrip(control, generatedForm.Width, generatedForm.Height)

        End If


    End Sub
    ''' <summary>
    ''' Unlike the other click handlers, this one passes smrItem and the owning form's name (the
    ''' PRGID), and makes the generated form the owner of a new window.
    ''' </summary>
    Private Sub Control_Click(sender As Object, e As EventArgs)
        Dim control As Control = CType(sender, Control)
        Dim prgName As String = control.FindForm().Name

        If detailsForm Is Nothing OrElse detailsForm.IsDisposed Then
            detailsForm = New details(control, smrItem, generatedForm.Width, generatedForm.Height, prgName)
            detailsForm.StartPosition = FormStartPosition.Manual
            detailsForm.Location = New Point(generatedForm.Left + generatedForm.Width - 12, generatedForm.Top)
            detailsForm.Icon = ico
            detailsForm.Owner = generatedForm
            detailsForm.Show()
        Else
            detailsForm.UpdateControl(control, smrItem, generatedForm.Width, generatedForm.Height, prgName)

        End If
    End Sub
    Private Sub Control_Focus(sender As Object, e As EventArgs)
    End Sub
    Private Sub Control_Leave(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Returns every resx data entry whose name ends with ".Image", decoded from base64 and redrawn
    ''' at targetWidth x targetHeight. A missing file gives an empty dictionary. An entry that fails
    ''' to decode is reported on the console and skipped, so later lookups by that name miss.
    ''' </summary>
    Function ReadResxFile(filePath As String, Optional targetWidth As Integer = 24, Optional targetHeight As Integer = 24) As Dictionary(Of String, Image)
        Dim imageDict As New Dictionary(Of String, Image)

        If Not File.Exists(filePath) Then
            Console.WriteLine("File không tồn tại!")
            Return imageDict
        End If

        Dim xmlDoc As New XmlDocument()
        xmlDoc.Load(filePath)

        ' Tìm tất cả các node <data> chứa hình ảnh
        Dim dataNodes As XmlNodeList = xmlDoc.SelectNodes("//data")

        For Each node As XmlNode In dataNodes
            Dim nameAttr As XmlAttribute = node.Attributes("name")

            If nameAttr IsNot Nothing AndAlso nameAttr.Value.EndsWith(".Image") Then
                Dim controlName As String = nameAttr.Value ' Lưu luôn cả ".Image"
                Dim valueNode As XmlNode = node.SelectSingleNode("value")

                If valueNode IsNot Nothing Then
                    Try
                        ' Lấy dữ liệu Base64
                        Dim base64Data As String = valueNode.InnerText.Replace(vbLf, "").Replace(vbCr, "").Trim()
                        Dim imageBytes As Byte() = Convert.FromBase64String(base64Data)

                        ' Chuyển chuỗi byte thành hình ảnh
                        Using ms As New MemoryStream(imageBytes)
                            ' GDI+ needs the source stream for the whole life of an image loaded
                            ' from it, so the picture is redrawn into a new bitmap that stays
                            ' valid after the MemoryStream is disposed.
                            Dim originalImage As Image = Image.FromStream(ms)

                            ' Resize hình ảnh mà không mất phần trong suốt
                            Dim resizedImage As New Bitmap(targetWidth, targetHeight)
                            Using g As Graphics = Graphics.FromImage(resizedImage)
                                g.InterpolationMode = InterpolationMode.HighQualityBicubic
                                g.DrawImage(originalImage, New Rectangle(0, 0, targetWidth, targetHeight))
                            End Using
                            originalImage.Dispose()
                            ' Lưu vào Dictionary
                            imageDict(controlName) = resizedImage ' Sử dụng resizedImage thay vì originalImage
                        End Using
                    Catch ex As Exception
                        Console.WriteLine($"Lỗi khi xử lý hình ảnh cho control {controlName}: {ex.Message}")
                    End Try
                End If
            End If
        Next

        Return imageDict
    End Function
    ''' <summary>
    ''' The padded form size from GenerateForm, reapplied by F4.
    ''' </summary>
    Private FWidth As Integer
    Private FHeight As Integer
    Private isDragging As Boolean = False
    Private dragOffset As Point

    Private isResizing As Boolean = False
    Private resizeStartMouse As Point
    Private resizeStartSize As Size
    ''' <summary>
    ''' Side, in pixels, of the lower-right square where a press starts a resize instead of a drag.
    ''' </summary>
    Private Const gripSize As Integer = 10
    ''' <summary>
    ''' Names saved hidden in the layout. It is Nothing when none were, which makes Ctrl+H do
    ''' nothing.
    ''' </summary>
    Dim hiddenControls As String()
    ''' <summary>
    ''' Names of the controls that the build left hidden: saved hidden, in the toolbar band or lamps.
    ''' </summary>
    Private hiddenAtBuild As New List(Of String)
    ''' <summary>
    ''' Ctrl+H toggle state. It starts False, so the first press shows the hidden controls.
    ''' </summary>
    Dim hiddenShown As Boolean = False
    ''' <summary>
    ''' Snapshots the location, size, visibility, colours and text of each indexed control into
    ''' initialControlStates, keyed by the control's own name. RestoreInitialState and both
    ''' highlight routines read these snapshots back.
    ''' </summary>
    Public Sub SaveInitialState()
        initialControlStates.Clear()
        For Each ctrl In allControls.Values
            Dim isVisibleControl As Boolean = True
            ' SaveInitialState runs before the form is shown, and until then Visible reads False
            ' for every control. The saved visibility therefore comes from the hiddenControls
            ' and hiddenAtBuild lists, not from ctrl.Visible.
            If (hiddenControls IsNot Nothing AndAlso hiddenControls.Contains(ctrl.Name)) OrElse hiddenAtBuild.Contains(ctrl.Name) Then
                isVisibleControl = False
            End If
            initialControlStates(ctrl.Name) = New ControlState With {
                .Location = ctrl.Location,
                .Size = ctrl.Size,
                .Visible = isVisibleControl,
                .BackColor = ctrl.BackColor,
                .ForeColor = ctrl.ForeColor,
                .Text = ctrl.Text
            }
        Next
    End Sub
    ''' <summary>
    ''' Added to every control's X and width in the main pass; 0 leaves the layout unchanged.
    ''' </summary>
    Private space As Integer = 0
    ''' <summary>
    ''' Maps each lower-cased name to its control, for everything built except the status bar and
    ''' toolbar parts. Search, F4, F8 and highlighting all iterate it.
    ''' </summary>
    Private allControls As New Dictionary(Of String, Control)
    Private initialControlStates As New Dictionary(Of String, ControlState)
    ''' <summary>
    ''' Returns the form to its generated size and each saved control to its snapshot. Saved keys
    ''' are control names, lower-cased here to match the keys in allControls.
    ''' </summary>
    Public Sub RestoreInitialState()
        generatedForm.Width = FWidth
        generatedForm.Height = FHeight

        For Each kvp In initialControlStates
            Dim ctrl As Control = Nothing
            If allControls.TryGetValue(kvp.Key.ToLower(), ctrl) Then
                ctrl.Location = kvp.Value.Location
                ctrl.Size = kvp.Value.Size
                ctrl.Visible = kvp.Value.Visible
                ctrl.BackColor = kvp.Value.BackColor
                ctrl.ForeColor = kvp.Value.ForeColor
                ctrl.Text = kvp.Value.Text
            End If
        Next

    End Sub

    ''' <summary>
    ''' Depth-first list of every descendant, each parent before its children. Ctrl+H uses it so
    ''' that controls inside tab pages and group boxes are found by name.
    ''' </summary>
    Private Function GetAllControlsRecursive(parent As Control) As List(Of Control)
        Dim controls As New List(Of Control)
        For Each child As Control In parent.Controls
            controls.Add(child)
            If child.HasChildren Then
                controls.AddRange(GetAllControlsRecursive(child))
            End If
        Next
        Return controls
    End Function

    ''' <summary>
    ''' Each shortcut is tested separately on the same event: Ctrl+H, Ctrl+F, F4, F1, F5 or
    ''' Shift+F5, F7, F8, Ctrl+Z and Escape.
    ''' </summary>
    Private Sub Form_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Control AndAlso e.KeyCode = Keys.H Then
            If hiddenControls IsNot Nothing Then
                hiddenShown = Not hiddenShown

                For Each ctrl In GetAllControlsRecursive(generatedForm)
                    If hiddenControls.Contains(ctrl.Name) Then
                        ' The colour is set both when showing and when hiding, so toggled controls
                        ' stay BlueViolet until F4 restores their saved colours.
                        ctrl.Visible = hiddenShown
                        ctrl.BackColor = Color.BlueViolet

                    End If
                Next
            End If
        End If
        ' Matches by name or text. The input is lower-cased and compared with the lower-case key
        ' and with the control's text stripped of full-width and ASCII spaces; for example, the
        ' text "Save Data" becomes "savedata" and matches the input "DATA".
        If e.Control AndAlso e.KeyCode = Keys.F Then
            Dim searchText As String = InputBox("Input control name:", "Find control")
            If Trim(searchText) <> "" Then
                searchText = searchText.ToLower()
                Dim foundControls As New List(Of Control)
                For Each kvp In allControls
                    Dim lowcontrolName = kvp.Key.ToLower()
                    Dim ctrl = kvp.Value
                    Dim ctrltext = ctrl.Text.Replace("　", "")
                    ctrltext = ctrltext.Replace(" ", "").ToLower
                    Dim ctrltext2 = ctrl.Text.Replace("　", "")
                    ctrltext2 = ctrltext2.Replace(" ", "").ToUpper

                    If lowcontrolName.Contains(searchText) Or ctrltext.Contains(searchText) Or ctrltext2.Contains(searchText) Then
                        foundControls.Add(ctrl)
                    End If
                Next

                ' Trả lại màu ban đầu cho các control tìm thấy trước đó
                If lastSearchControls.Count > 0 Then
                    For Each ctrl In lastSearchControls
                        If lastSearchControlColors.ContainsKey(ctrl) Then
                            ctrl.BackColor = lastSearchControlColors(ctrl)
                        End If
                    Next
                End If

                ' Đổi màu các control tìm thấy và lưu lại
                lastSearchControls.Clear()
                lastSearchControlColors.Clear()
                If foundControls.Count > 0 Then
                    For Each ctrl In foundControls
                        lastSearchControlColors(ctrl) = ctrl.BackColor
                        ctrl.BackColor = Color.Yellow
                        ' Each match takes focus in turn, so the last match ends up with focus.
                        ctrl.Focus()
                    Next
                    lastSearchControls.AddRange(foundControls)
                Else
                    MessageBox.Show("Control not found!", "Find control", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtStatus.Focus()
                    txtStatus.Text = ""
                End If
            End If
        End If

        ' F4 also clears txtStatus and hides the details window's HD_SCALE control, which F8
        ' shows.
        If e.KeyCode = Keys.F4 Then

            RestoreInitialState()
            txtStatus.Text = ""
            If detailsForm IsNot Nothing Then
                If Not detailsForm.IsDisposed Then
                    detailsForm.HD_SCALE.Visible = False
                End If
            End If
        End If

        If e.KeyCode = Keys.F1 Then
            generatedForm.Close()
        End If


        ' Shift+F5 lists Slist rows in a grid, and F5 alone scans the unit sources. The wait
        ' cursor is set and DoEvents lets it draw before the blocking database and file work.
        If e.Shift Then
            If e.KeyCode = Keys.F5 Then
                ShowDataGridView(False)
            End If
        Else

            If e.KeyCode = Keys.F5 Then
                Cursor.Current = Cursors.WaitCursor
                Application.DoEvents()
                ShowSlistUsing()

                Cursor.Current = Cursors.Default
            End If
        End If


        ' F7 lists the sub-screens returned by GetSub.
        If e.KeyCode = Keys.F7 Then
            ShowDataGridView(True)
        End If
        ' Runs the width check, then shows HD_SCALE on an open details window.
        If e.KeyCode = Keys.F8 Then
            CheckSize()


            If detailsForm IsNot Nothing Then
                If Not detailsForm.IsDisposed Then
                    detailsForm.HD_SCALE.Visible = True
                End If
            End If

        End If
        If e.Control AndAlso e.KeyCode = Keys.Z Then
            UndoLastAction()
            e.SuppressKeyPress = True ' Ngăn Ctrl+Z gây tác động mặc định trong TextBox
        End If

        If e.KeyCode = Keys.Escape Then
            If detailsForm IsNot Nothing Then
                If Not detailsForm.IsDisposed Then
                    detailsForm.Close()
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Controls last highlighted by Ctrl+F or F8, with their colours from before that. The next
    ''' search or check restores them first, so highlights from the two never pile up.
    ''' </summary>
    Private lastSearchControls As New List(Of Control)
    Private lastSearchControlColors As New Dictionary(Of Control, Color)

    ''' <summary>
    ''' Pops one entry and returns its control to the bounds it had before that drag or resize. An
    ''' empty stack does nothing, and an entry whose control is disposed is dropped without effect.
    ''' </summary>
    Private Sub UndoLastAction()
        If undoStack.Count = 0 Then Return
        Dim lastAction = undoStack.Pop()

        If lastAction.Target IsNot Nothing AndAlso Not lastAction.Target.IsDisposed Then
            lastAction.Target.Bounds = lastAction.OldBounds
        End If
    End Sub
    ''' <summary>
    ''' Opens a new Oracle connection from the trimmed parts. It returns the units referenced by
    ''' this program's units with REFKB 12 or 14, followed by the windows linked through UNTWND, as
    ''' PRGID, PRGNM and UNTID columns.
    ''' </summary>
    Public Function GetSlist(schema As String, host As String, pass As String, service As String, prgid As String, port As String) As DataTable
        Dim connectionString As String = "User Id=" & Trim(schema) & ";Password=" & Trim(pass) & ";Data Source=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & Trim(host) & ")(PORT=" & Trim(port) & "))(CONNECT_DATA=(SERVICE_NAME=" & Trim(service) & ")))"

        Dim query As String = ""
        Dim dt As New DataTable()

        Using conn As New OracleConnection(connectionString)
            conn.Open()

            ' Builds the query
            query = "SELECT A.PRGID AS PRGID, C.PRGNM AS PRGNM, A.UNTID AS UNTID FROM UNTREF A LEFT JOIN PRGUNT B ON A.UNTID = B.UNTID LEFT JOIN PRGDEF C ON A.PRGID = C.PRGID WHERE B.PRGID = :prgid1 AND TRIM(A.REFKB) IN ('12', '14') UNION ALL SELECT UNTWND.WNDID AS PRGID,         UNTDIC.UNTNM AS PRGNM,         UNTWND.UNTID AS UNTID From UNTWND  Left Join UNTDIC ON UNTWND.WNDID = UNTDIC.UNTID WHERE UNTWND.UNTID IN (SELECT UNTID FROM PRGUNT WHERE PRGID = :prgid2)"
            Using cmd As New OracleCommand(query, conn)
                ' BindByName binds prgid1 and prgid2 by name; both get the same id, with Nothing
                ' sent as an empty string.
                cmd.BindByName = True
                cmd.Parameters.Add("prgid1", OracleDbType.Char).Value = If(prgid, "")
                cmd.Parameters.Add("prgid2", OracleDbType.Char).Value = If(prgid, "")
                ' Sử dụng OracleDataAdapter để nạp dữ liệu vào DataTable
                Using adapter As New OracleDataAdapter(cmd)
                    adapter.Fill(dt)
                End Using
            End Using
            conn.Close()
        End Using

        Return dt
    End Function
    ''' <summary>
    ''' Returns this program's screens from PRGSCR, except FR_SSSMAIN, as SubClass, PRGID and PRGNM.
    ''' </summary>
    Public Function GetSub(schema As String, host As String, pass As String, service As String, prgid As String, port As String) As DataTable
        Dim connectionString As String = "User Id=" & Trim(schema) & ";Password=" & Trim(pass) & ";Data Source=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & Trim(host) & ")(PORT=" & Trim(port) & "))(CONNECT_DATA=(SERVICE_NAME=" & Trim(service) & ")))"

        Dim query As String = ""
        Dim dt As New DataTable()

        Using conn As New OracleConnection(connectionString)
            conn.Open()

            ' Builds the query
            query = "SELECT P.SCRID AS SubClass, 
                            P.SCRFILID AS PRGID, 
                            P.SCRFILNM AS PRGNM
                        FROM PRGSCR P
                        WHERE P.SCRID <> 'FR_SSSMAIN'
                        AND P.PRGID = :prgid"

            Using cmd As New OracleCommand(query, conn)
                cmd.BindByName = True
                cmd.Parameters.Add("prgid", OracleDbType.Char).Value = If(prgid, "")
                ' Sử dụng OracleDataAdapter để nạp dữ liệu vào DataTable
                Using adapter As New OracleDataAdapter(cmd)
                    adapter.Fill(dt)
                End Using
            End Using
            conn.Close()
        End Using

        Return dt
    End Function
    ''' <summary>
    ''' Runs GetSub when isSub is True (F7), or GetSlist otherwise (Shift+F5), and shows the rows in
    ''' a modal 500 x 300 grid whose row selection calls HandleRowSelected. An empty result shows
    ''' only a message.
    ''' </summary>
    Public Sub ShowDataGridView(isSub As Boolean)
        Dim dt As DataTable
        If isSub Then
            dt = GetSub(Schema, Host, Pass, Service, PRGID, Port)
        Else
            dt = GetSlist(Schema, Host, Pass, Service, PRGID, Port)
        End If
        If dt.Rows.Count > 0 Then
            Dim dataForm As New FormGridView()
            If isSub Then
                dataForm.type = "sub"
                dataForm.Text = "Sub"
            Else
                dataForm.type = "slist"
                dataForm.Text = "Slist"
            End If

            AddHandler dataForm.RowSelected, AddressOf HandleRowSelected
            dataForm.StartPosition = FormStartPosition.CenterScreen
            dataForm.Width = 500
            dataForm.Height = 300
            dataForm.MinimizeBox = False
            dataForm.MaximizeBox = False
            dataForm.KeyPreview = True
            dataForm.LoadData(dt)
            dataForm.ShowDialog() ' Hiển thị form mới
        Else
            MessageBox.Show("No data found!", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub HandleRowSelected(untid As String)
        HighlightControls(untid)
    End Sub
    ''' <summary>
    ''' Takes the unit id's part before the first dot and paints green every control whose name
    ''' contains "_" plus that part; for example, "AB12.X" marks TX_AB12 and CB_AB12_2. Every other
    ''' control goes back to its saved back colour.
    ''' </summary>
    Private Sub HighlightControls(untid As String)
        Dim untName As String = untid.Split("."c)(0)
        For Each ctrl In allControls.Values

            If ctrl.Name.Contains($"_{untName}") Then
                ctrl.BackColor = System.Drawing.Color.LightGreen

            Else
                Dim originalState As New ControlState
                If initialControlStates.TryGetValue(ctrl.Name, originalState) Then
                    ctrl.BackColor = originalState.BackColor

                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Flags each control whose width minus one is not a multiple of 3; for example, 91 passes,
    ''' while 90 and 92 are flagged. MenuStrips and controls named exactly SYSDT or RMODE are
    ''' exempt. Flagged controls turn orange and join the last-search lists, so the next search or
    ''' check restores their colour.
    ''' </summary>
    Private Sub CheckSize()
        Dim sizeErrors As New List(Of Control)()

        For Each kvp In allControls
            Dim ctrl = kvp.Value
            If (kvp.Value.Size.Width - 1) Mod 3 = 0 Then
                Continue For
            End If
            If ctrl.GetType().Name = "MenuStrip" Or ctrl.Name = "SYSDT" Or ctrl.Name = "RMODE" Then
                Continue For
            End If
            sizeErrors.Add(ctrl)
        Next

        ' Restore colors for previously highlighted controls
        If lastSearchControls.Count > 0 Then
            For Each ctrl In lastSearchControls
                If lastSearchControlColors.ContainsKey(ctrl) Then
                    ctrl.BackColor = lastSearchControlColors(ctrl)
                End If
            Next
        End If

        ' Clear lists to prepare for new search results
        lastSearchControls.Clear()
        lastSearchControlColors.Clear()

        If sizeErrors.Count > 0 Then
            For Each ctrl In sizeErrors
                ' Store the initial color and set new background color
                lastSearchControlColors(ctrl) = ctrl.BackColor
                ctrl.BackColor = Color.Orange
                ctrl.Focus()
            Next
            ' Save found controls if needed for future operations
            lastSearchControls.AddRange(sizeErrors)
        Else
            MessageBox.Show("Control not found!", "Find control", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtStatus.Focus()
            txtStatus.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Runs two queries on one connection. The returned table holds this program's units whose
    ''' SLTKB is from "11" up to but not including "20", compared as text. The second query fills
    ''' the Slist field with the PRGID and PRGNM pairs that ShowSlistUsing uses for display names.
    ''' </summary>
    Public Function GetSlistUsing(schema As String, host As String, pass As String, service As String, prgid As String, port As String) As DataTable
        Dim connectionString As String = "User Id=" & Trim(schema) & ";Password=" & Trim(pass) & ";Data Source=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & Trim(host) & ")(PORT=" & Trim(port) & "))(CONNECT_DATA=(SERVICE_NAME=" & Trim(service) & ")))"

        Dim query As String = ""
        Dim dt As New DataTable()

        Using conn As New OracleConnection(connectionString)
            conn.Open()

            ' Builds the query
            query = "SELECT UNTID FROM PRGUNT WHERE PRGID = :prgid AND SLTKB >= '11' AND SLTKB < '20' "
            Using cmd As New OracleCommand(query, conn)
                cmd.BindByName = True
                cmd.Parameters.Add("prgid", OracleDbType.Char).Value = If(prgid, "")
                ' Sử dụng OracleDataAdapter để nạp dữ liệu vào DataTable
                Using adapter As New OracleDataAdapter(cmd)
                    adapter.Fill(dt)
                End Using
            End Using

            query = "SELECT A.PRGID AS PRGID, C.PRGNM AS PRGNM
                    FROM UNTREF A  
                            LEFT JOIN PRGUNT B ON A.UNTID = B.UNTID  
                            LEFT JOIN PRGDEF C ON A.PRGID = C.PRGID  
                            WHERE B.PRGID = :prgid
                            AND TRIM(A.REFKB) IN ('12', '14')
                            GROUP BY A.PRGID,C.PRGNM"
            Using cmd As New OracleCommand(query, conn)
                cmd.BindByName = True
                cmd.Parameters.Add("prgid", OracleDbType.Char).Value = If(prgid, "")
                ' Sử dụng OracleDataAdapter để nạp dữ liệu vào DataTable
                Using adapter As New OracleDataAdapter(cmd)
                    adapter.Fill(Slist)
                End Using
            End Using
            conn.Close()
        End Using

        Return dt
    End Function
    ''' <summary>
    ''' For each unit from GetSlistUsing, reads NetPath plus the unit id with dots turned to
    ''' underscores and ".vb" added, so unit "AB.CD" reads AB_CD.vb. If the text has "Function
    ''' Slist(", it finds the name of the list window created. Each unit and name pair goes to
    ''' slistList, each distinct name becomes a grid row, and selecting a row highlights the units
    ''' using that window.
    ''' </summary>
    Public Sub ShowSlistUsing()
        Dim dt As DataTable = GetSlistUsing(Schema, Host, Pass, Service, PRGID, Port)


        ' Tạo DataTable chứa kết quả tổng hợp
        Dim dtResult As New DataTable()
        dtResult.Columns.Add("Slist", GetType(String))

        ' Biểu thức chính quy để tìm tên trước `.FR_SSSMAIN`
        Dim slistPattern As New Regex("New\s+(\w+)\.FR_SSSMAIN")

        For Each row As DataRow In dt.Rows
            Dim slistName As String = Trim(row("UNTID").ToString())
            Dim fileName As String = slistName.Replace(".", "_") & ".vb"
            Dim filePath As String = Path.Combine(NetPath, fileName)

            ' Kiểm tra nếu file tồn tại
            If File.Exists(filePath) Then
                Dim lines As String() = File.ReadAllText(filePath).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
                ' Comment lines are removed first, so commented-out code cannot supply a match.
                Dim content As String = String.Join(Environment.NewLine, lines.Where(Function(line) Not line.TrimStart().StartsWith("'")))

                ' Tìm đoạn code trong file có Function Slist(
                If content.Contains("Function Slist(") Then
                    Dim contentValue As String = ""

                    ' Kiểm tra và lưu giá trị cho WLS_LIST
                    If content.Contains("New WLS_LIST(") Then
                        contentValue = "WLS_LIST"
                    ElseIf slistPattern.IsMatch(content) Then
                        contentValue = slistPattern.Match(content).Groups(1).Value  ' Lấy phần tên trước `.FR_SSSMAIN`
                    ElseIf content.Contains("New WLS_Calendar") Then
                        contentValue = "WLS_Calendar"
                    End If

                    If contentValue <> "" Then
                        slistList.Add((slistName, contentValue))
                        ' Thêm giá trị vào dtResult nếu chưa có
                        If Not dtResult.AsEnumerable().Any(Function(r) r.Field(Of String)("Slist") = contentValue) Then
                            dtResult.Rows.Add(contentValue)
                        End If
                    End If
                End If
            End If
        Next

        ' Thêm các cột cần thiết nếu chưa có trong dtResult
        If Not dtResult.Columns.Contains("Name") Then
            dtResult.Columns.Add("Name", GetType(String))
        End If

        ' Đối chiếu với Slist (PRGID và PRGNM) và điền cột Name
        For Each row As DataRow In dtResult.Rows
            Dim slistValue As String = row("Slist").ToString()

            ' Tìm PRGNM tương ứng với PRGID trong bảng Slist
            Dim matchedRows As DataRow() = Slist.Select($"PRGID = '{slistValue}'")
            ' Select can return several rows for one PRGID, and only the first row's name is used.
            ' Names not found in Slist get fixed labels for the two built-in windows and a single
            ' space otherwise.
            If matchedRows.Length > 0 Then
                row("Name") = matchedRows(0)("PRGNM").ToString()
            Else
                If slistValue = "WLS_LIST" Then
                    row("Name") = "汎用ウィンドウ"
                ElseIf slistValue = "WLS_Calendar" Then
                    row("Name") = "カレンダ"
                Else
                    row("Name") = " "
                End If
            End If
        Next

        ' Hiển thị kết quả nếu có dữ liệu
        If dtResult.Rows.Count > 0 Then
            Dim dataForm As New FormGridView()
            dataForm.type = "slistUsing"
            dataForm.Text = "Slist Using"
            AddHandler dataForm.RowSelected_UsingSlist, AddressOf HandleSlistUsingRowSelected

            dataForm.StartPosition = FormStartPosition.CenterScreen
            dataForm.Width = 500
            dataForm.Height = 300
            dataForm.MinimizeBox = False
            dataForm.MaximizeBox = False
            dataForm.KeyPreview = True

            dataForm.LoadData(dtResult)
            dataForm.ShowDialog()

        Else
            MessageBox.Show("No data found!", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Sub HandleSlistUsingRowSelected(selectedSlist As String)
        HighlightControls_UsingSlist_FromList(selectedSlist)
    End Sub
    ''' <summary>
    ''' Finds every unit that ShowSlistUsing linked to the chosen window and takes each id's part
    ''' before the first dot. Each control whose non-empty name contains "_" plus one of those parts
    ''' turns pink, and the others return to their saved back colour. For example, pairs (AB.CD,
    ''' WLS_LIST) and (EF.GH, WLS_LIST) mark names containing _AB or _EF.
    ''' </summary>
    Private Sub HighlightControls_UsingSlist_FromList(selectedSlist As String)
        Dim matchingEntries = slistList.Where(Function(x) x.Item2 = Trim(selectedSlist))
        Dim unitIds = matchingEntries.[Select](Function(x) x.Item1).Distinct()

        For Each ctrl In allControls.Values
            Dim found As Boolean = False

            For Each unitId In unitIds
                Dim unitName As String = unitId.Split("."c)(0)

                If Not String.IsNullOrEmpty(ctrl.Name) AndAlso ctrl.Name.Contains($"_{unitName}") Then
                    ctrl.BackColor = System.Drawing.Color.Pink
                    found = True
                    Exit For
                End If
            Next
            If Not found Then
                Dim originalState As New ControlState
                If initialControlStates.TryGetValue(ctrl.Name, originalState) Then
                    ctrl.BackColor = originalState.BackColor
                End If
            End If
        Next
    End Sub

End Class
