''' <summary>
''' Starts genForm on the SKAETZZ example and checks how the preview window is built and how it
''' reacts to the user. It covers clicks that fill the details window, drags that move or resize a
''' control with Ctrl+Z undo, Ctrl+F search, and the Ctrl+H, F8, F4 and F1 keys. The constructor
''' recreates the database for each test because the details window reads item definitions from it.
''' Dialogs that open on the way are answered by handlers queued with WhenFormsOpen.
''' </summary>
Public Class PreviewTests
    Sub New()
        CreateDatabase()
    End Sub

    Private Shared Function Text(window As Form, ParamArray names() As String) As String()
        ' Reads the named controls' texts in the order given, searching all nested containers of
        ' the window.
        Return names.Select(Function(n) Find(window, n).Text).ToArray()
    End Function

    <Fact>
    Public Sub StartOpensThePreviewOfTheLayout()
        StartGenForm("SKAETZZ",
            Sub(preview)
                ' The title joins the program id and the form title with an underscore.
                Assert.Equal(("SKAETZZ_Estimate entry", New Size(616, 439)), (preview.Text, preview.Size))
                Dim toolbar As ToolStrip = Find(preview, "TOOLBAR")
                Assert.Equal({"Close", "Save"}, toolbar.Items.Cast(Of ToolStripItem)().Select(Function(b) b.Text))
                ' The toolbar images come from the icon folder that the Screens module copies
                ' beside the test host.
                Assert.All(toolbar.Items.Cast(Of ToolStripItem)(), Sub(b) Assert.Equal(New Size(24, 24), b.Image.Size))
                Assert.Equal({"File", "Help"}, CType(Find(preview, "MN_MAIN"), MenuStrip).Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
                Assert.Equal({"denkyu", "STTText"}, Find(preview, "STATUSBAR").Controls.Cast(Of Control)().Select(Function(c) c.Name))
                Dim code As Control = Find(preview, "HD_TOKCD")
                ' HD_TOKCD sits three containers deep: a group box inside a tab page inside the
                ' tab control.
                Assert.Equal({"PNL_HEAD", "TP_HEAD", "TAB_MAIN"}, {code.Parent.Name, code.Parent.Parent.Name, code.Parent.Parent.Parent.Name})
                Assert.IsType(Of GroupBox)(code.Parent)
                Assert.Equal((SystemColors.Window, "Arial", 10.0F), (code.BackColor, code.Font.OriginalFontName, code.Font.Size))
                Assert.Equal((Color.FromArgb(255, 255, 192), Color.Navy), (Find(preview, "HD_TOKNM").BackColor, Find(preview, "HD_TOKNM").ForeColor))
                ' HD_MEMO was saved hidden, while SYSDT is shown at the location its layout gives.
                Assert.Equal((False, True, New Point(475, 30)), (Find(preview, "HD_MEMO").Visible, Find(preview, "SYSDT").Visible, Find(preview, "SYSDT").Location))
                Assert.IsType(Of Button)(Find(preview, "BTN_SEARCH"))
            End Sub)
    End Sub

    <Fact>
    Public Sub StartWithoutArgumentsLooksForTheBuiltInDesignerFile()
        ' Main is given no arguments, so it falls back to its built-in program id and designer
        ' path.
        Module1.Main({})

        Assert.Equal(("SKAETZZ", "D:\NET\WND\SKAETZZ.DESIGNER.VB"), (Module1.PRGID, Module1.filePath))
    End Sub

    <Fact>
    Public Sub ClicksShowDetailsOfControlsToolbarButtonsMenuItemsAndGroupBoxes()
        StartGenForm("SKAETZZ",
            Sub(preview)
                Click(Find(preview, "HD_TOKCD"))
                Dim details As details = OpenDetails()
                ' Width 73, x 15 and y 25 are HD_TOKCD's layout values.
                Assert.Equal({"HD_TOKCD", "C0001", "73", "15", "25", "True", "True"},
                             Text(details, "HD_NAME", "HD_TEXT", "HD_WIDTH", "HD_X", "HD_Y", "HD_VISIBLE", "HD_MULTILINE"))
                ' StartsWith is used because the font field holds more text after the point size.
                Assert.StartsWith(Find(preview, "HD_TOKCD").Font.Name & " - 10pt", Find(details, "HD_FONT").Text)
                Assert.Equal({"WindowText", "Window", "616", "439"}, Text(details, "lblCOLOR", "lblBACKCOLR", "HD_FWIDTH", "HD_FHEIGHT"))
                ' These are the fields an SMR value of I X 6 0 A L 0 N 999999 would give, with A
                ' shown as Auto and L as Left; the last four come from the MAXDETAILS line's 20 10
                ' 5 3.
                Assert.Equal({"I", "X", "6", "N", "999999", "Auto", "Left", "20", "10", "5", "3"},
                             Text(details, "HD_INOUTMODE", "HD_TYPE", "HD_KETASU", "HD_ZOKUSEI", "HD_FORMAT", "HD_NEXT", "HD_ALIGN", "HD_MAXBD", "HD_BD", "HD_MAXED", "HD_ED"))

                Click(Find(preview, "HD_MEMO"))
                ' A second click does not open a second details window; the one already open is
                ' refilled.
                Assert.Same(details, OpenDetails())
                ' A control with no SMR entry shows -- in the SMR fields.
                Assert.Equal({"HD_MEMO", "--", "--", "--"}, Text(details, "HD_NAME", "HD_INOUTMODE", "HD_NEXT", "HD_ALIGN"))

                CType(Find(preview, "TOOLBAR"), ToolStrip).Items(0).PerformClick()
                ' A toolbar button has no location of its own, so HD_X stays empty.
                Assert.Equal({"TB_CLOSE", "Close", "", "--"}, Text(details, "HD_NAME", "HD_TEXT", "HD_X", "HD_INOUTMODE"))
                CType(Find(preview, "MN_MAIN"), MenuStrip).Items(1).PerformClick()
                Assert.Equal({"MN_HELP", "Help"}, Text(details, "HD_NAME", "HD_TEXT"))
                Click(Find(preview, "PNL_HEAD"))
                Assert.Equal({"PNL_HEAD", "Customer", "10", "10"}, Text(details, "HD_NAME", "HD_TEXT", "HD_X", "HD_Y"))

                Dim hotKeys As String = Nothing
                WhenFormsOpen(Sub(box) hotKeys = Message(box))
                ' Button1 shows the hot key help in a message box, which the queued handler reads
                ' and closes.
                CType(Find(details, "Button1"), Button).PerformClick()
                Assert.Contains("F8: Check size", hotKeys)
                Press(details, Keys.Escape)
                ' Escape disposes the details window rather than just hiding it.
                Assert.True(details.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub ControlsMoveAndResizeAndCtrlZUndoesTheLastChange()
        StartGenForm("SKAETZZ",
            Sub(preview)
                Dim code As Control = Find(preview, "HD_TOKCD")
                Dim start As Rectangle = code.Bounds
                ' The press at (5,5) and the release at (15,8) move the control by 10 right and 3
                ' down.
                Mouse(code, "OnMouseDown", 5, 5)
                Mouse(code, "OnMouseMove", 15, 8)
                Mouse(code, "OnMouseUp", 15, 8)
                Dim moved As Rectangle = code.Bounds
                Assert.Equal(New Point(start.X + 10, start.Y + 3), moved.Location)

                ' Cursor.Position moves the real screen cursor; the resize is measured from it,
                ' 330-300 = 30 wider and 310-300 = 10 taller.
                Cursor.Position = New Point(300, 300)
                ' Pressing 2 pixels inside the bottom-right corner starts a resize instead of a
                ' move.
                Mouse(code, "OnMouseDown", code.Width - 2, code.Height - 2)
                Cursor.Position = New Point(330, 310)
                Mouse(code, "OnMouseMove", code.Width - 2, code.Height - 2)
                Mouse(code, "OnMouseUp", code.Width - 2, code.Height - 2)
                Assert.Equal(New Size(start.Width + 30, start.Height + 10), code.Size)

                ' Each Ctrl+Z undoes one change, latest first: the resize, then the move.
                Press(preview, Keys.Control Or Keys.Z)
                Assert.Equal(moved, code.Bounds)
                Press(preview, Keys.Control Or Keys.Z)
                Assert.Equal(start, code.Bounds)
            End Sub)
    End Sub

    Private Shared Sub Search(preview As Form, text As String, ParamArray answers() As Action(Of Form))
        ' Types the text into the search box's only TextBox and presses its accept button; further
        ' answers handle any window that opens after it.
        Dim answer As Action(Of Form) =
            Sub(box)
                box.Controls.OfType(Of TextBox)().Single().Text = text
                box.AcceptButton.PerformClick()
            End Sub
        ' The answer goes first because the search box is the first window that Ctrl+F opens.
        WhenFormsOpen({answer}.Concat(answers).ToArray())
        Press(preview, Keys.Control Or Keys.F)
    End Sub

    <Fact>
    Public Sub CtrlFColoursTheControlsFoundByNameOrText()
        StartGenForm("SKAETZZ",
            Sub(preview)
                ' Spaces in a control's text are ignored; those in the search text are not.
                Search(preview, "customername")
                ' The text "Customer Name" matches "customername" once its space is dropped and
                ' case is ignored.
                Assert.Equal({Color.Yellow, SystemColors.Window}, {Find(preview, "HD_TOKNM").BackColor, Find(preview, "HD_TOKCD").BackColor})
                ' A partial name matches too, so both HD_TOK controls are marked.
                Search(preview, "HD_TOK")
                Assert.Equal({Color.Yellow, Color.Yellow}, {Find(preview, "HD_TOKNM").BackColor, Find(preview, "HD_TOKCD").BackColor})
                Dim found As String = Nothing
                ' With a space in the search text nothing matches, so a not-found message appears.
                Search(preview, "customer name", Sub(box) found = Message(box))
                Assert.Equal("Control not found!", found)
                ' A failed search also clears the earlier marks, bringing back the layout colours.
                Assert.Equal({Color.FromArgb(255, 255, 192), SystemColors.Window}, {Find(preview, "HD_TOKNM").BackColor, Find(preview, "HD_TOKCD").BackColor})
            End Sub)
    End Sub

    <Fact>
    Public Sub KeysShowHiddenMarkWidthsRestoreAndClose()
        ' Kept so the test can check after StartGenForm returns that the preview was disposed.
        Dim shown As Form = Nothing
        StartGenForm("SKAETZZ",
            Sub(preview)
                shown = preview
                Dim code As Control = Find(preview, "HD_TOKCD")
                Dim memo As Control = Find(preview, "HD_MEMO")
                ' The click opens the details window, which the F8 and F4 checks read below.
                Click(code)
                Press(preview, Keys.Control Or Keys.H)
                Assert.Equal((True, Color.BlueViolet), (memo.Visible, memo.BackColor))

                ' Widths of the form 3n+1 pass; the menu strip is never marked.
                Press(preview, Keys.F8)
                ' HD_TOKNM is 200 wide, not of the form 3n+1, so it is marked. HD_TOKCD is 73
                ' wide, which is 3·24+1, so it keeps its colour.
                Assert.Equal({Color.Orange, Color.Orange, SystemColors.Window},
                             {Find(preview, "HD_TOKNM").BackColor, Find(preview, "TP_HEAD").BackColor, code.BackColor})
                Assert.NotEqual(Color.Orange, Find(preview, "MN_MAIN").BackColor)
                ' F8 also shows the scale field in the details window.
                Assert.True(Find(OpenDetails(), "HD_SCALE").Visible)

                Mouse(code, "OnMouseDown", 5, 5)
                Mouse(code, "OnMouseMove", 25, 5)
                Mouse(code, "OnMouseUp", 25, 5)
                ' F4 undoes the 20-pixel drag, back to (15,25), and clears the F8 colours, the
                ' Ctrl+H reveal and the scale field.
                Press(preview, Keys.F4)
                Assert.Equal((New Point(15, 25), Color.FromArgb(255, 255, 192), False),
                             (code.Location, Find(preview, "HD_TOKNM").BackColor, memo.Visible))
                Assert.False(Find(OpenDetails(), "HD_SCALE").Visible)

                ' F1 closes the preview; depending on timing the window is seen either disposed or
                ' already hidden.
                Press(preview, Keys.F1)
                Assert.True(preview.IsDisposed OrElse Not preview.Visible)
            End Sub)
        ' By the time StartGenForm returns, the preview closed by F1 must be disposed.
        Assert.True(shown.IsDisposed)
    End Sub
End Class
