Imports System.Xml.Linq

''' <summary>
''' Checks how DesignFileProcessor turns designer files into the layout XML, and how the preview
''' built from that XML looks and behaves. It uses both the example's designer file and hand-written
''' designer lines.
''' </summary>
Public Class LayoutTests
    Private Shared Function Control(layout As XDocument, name As String) As XElement
        ' Single fails the test here if the named control is missing from the layout or appears
        ' more than once.
        Return layout.Root.Elements("Control").Single(Function(c) c.Element("Name").Value = name)
    End Function

    Private Shared Function Values(control As XElement, ParamArray names() As String) As String()
        ' Returns values in the order of the names; a missing element raises a null reference
        ' rather than giving an empty string.
        Return names.Select(Function(n) control.Element(n).Value).ToArray()
    End Function

    <Fact>
    Public Sub DesignerFileBecomesTheLayoutXml()
        ' A fresh file name for each run, so runs never read a layout left behind by an earlier
        ' one.
        Dim xmlPath As String = Path.Combine(Path.GetTempPath(), "layout-" & Guid.NewGuid().ToString("N") & ".xml")
        Dim processor As New DesignFileProcessor(Path.Combine(Example, "NET", "WND", "SKAETZZ.DESIGNER.VB"), xmlPath, "", "SKAETZZ")

        processor.ProcessDesignFile()

        Dim layout As XDocument = XDocument.Load(xmlPath)
        Dim form As XElement = layout.Root.Element("Form")
        Assert.Equal({"SKAETZZ", "Estimate entry", "600", "400"}, Values(form, "Prgid", "Title", "SizeW", "SizeH"))
        ' A colour is stored as three separate R, G and B elements, and Frame holds the name of
        ' the containing control.
        Assert.Equal({"Label", "100", "25", "200", "22", "Customer Name", "PNL_HEAD", "255", "255", "192"},
                     Values(Control(layout, "HD_TOKNM"), "Type", "LocationX", "LocationY", "SizeW", "SizeH", "Text", "Frame", "BackColorR", "BackColorG", "BackColorB"))
        Assert.Equal({"GroupBox", "TP_HEAD"}, Values(Control(layout, "PNL_HEAD"), "Type", "Frame"))
        ' For a system colour, BackColorR holds the colour's name, Window, instead of a number.
        Assert.Equal({"TextBox", "Arial", "10", "Window"}, Values(Control(layout, "HD_TOKCD"), "Type", "FontName", "FontSize", "BackColorR"))
        Assert.Equal({"Button", "Button"}, {Control(layout, "BTN_SEARCH").Element("Type").Value, Control(layout, "TB_CLOSE").Element("Type").Value})
        Assert.True(processor.haveToolbar)
        ' Each toolbar button carries its position as its tag: Close is 1 and Save is 2.
        Assert.Equal({"TB_CLOSE|1|Close", "TB_SAVE|2|Save"}, processor.toolStripButtons.Select(Function(b) $"{b.Name}|{b.tag}|{b.Text}"))
        ' The menu strip's name comes first, followed by its items in order.
        Assert.Equal({"MN_MAIN", "MN_FILE", "MN_HELP"}, {processor.menuStripName}.Concat(processor.menuItemsList))
    End Sub

    <Fact>
    Public Sub ColoursComeFromArgbSystemColorsOrColorNames()
        Dim form As Form = Preview(
            "Me.A_ARGB = New System.Windows.Forms.Label()",
            "Me.B_SYS = New System.Windows.Forms.Label()",
            "Me.C_NAME = New System.Windows.Forms.Label()",
            "Me.A_ARGB.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(3, Byte), Integer))",
            "Me.A_ARGB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(4, Byte), Integer), CType(CType(5, Byte), Integer), CType(CType(6, Byte), Integer))",
            "Me.B_SYS.BackColor = System.Drawing.SystemColors.Info",
            "Me.B_SYS.ForeColor = System.Drawing.SystemColors.InfoText",
            "Me.C_NAME.BackColor = System.Drawing.Color.Pink",
            "Me.C_NAME.ForeColor = System.Drawing.Color.Navy")

        ' Shows the three ways a designer file can give a colour: ARGB components, a SystemColors
        ' member and a named Color.
        Assert.Equal({Color.FromArgb(1, 2, 3), Color.FromArgb(4, 5, 6)}, {Find(form, "A_ARGB").BackColor, Find(form, "A_ARGB").ForeColor})
        Assert.Equal({SystemColors.Info, SystemColors.InfoText}, {Find(form, "B_SYS").BackColor, Find(form, "B_SYS").ForeColor})
        Assert.Equal({Color.Pink, Color.Navy}, {Find(form, "C_NAME").BackColor, Find(form, "C_NAME").ForeColor})
    End Sub

    <Fact>
    Public Sub ControlsInTheToolbarBandAndThoseSavedHiddenStayHidden()
        ' Kept as an array so the same layout can be rebuilt below without the toolbar line.
        Dim lines As String() = {
            "Me.TOOLBAR = New System.Windows.Forms.ToolStrip()",
            "Me.PNL = New AppliTech.Controls.PanelSS()",
            "Me.HD_BAND = New System.Windows.Forms.Label()",
            "Me.HD_INPANEL = New System.Windows.Forms.Label()",
            "Me.HD_HIDDEN = New System.Windows.Forms.Label()",
            "Me.PNL.Controls.Add(Me.HD_INPANEL)",
            "Me.PNL.Location = New System.Drawing.Point(0, 100)",
            "Me.HD_BAND.Location = New System.Drawing.Point(10, 40)",
            "Me.HD_INPANEL.Location = New System.Drawing.Point(10, 20)",
            "Me.HD_HIDDEN.Location = New System.Drawing.Point(10, 80)",
            "Me.HD_HIDDEN.Visible = False"}
        Dim form As Form = Preview(lines)
        ' A WinForms control reports Visible as False while its form is not shown, so the form
        ' must be shown before visibility is checked.
        form.Show()

        ' A control on the form above y 60 hides under a toolbar; inside a panel it does not.
        Assert.Equal({False, True, False}, {Find(form, "HD_BAND").Visible, Find(form, "HD_INPANEL").Visible, Find(form, "HD_HIDDEN").Visible})
        Press(form, Keys.Control Or Keys.H)
        ' Ctrl+H reveals HD_HIDDEN, which was saved hidden, and paints it blue-violet. HD_BAND
        ' stays hidden because the toolbar hides it, not its saved state.
        Assert.Equal({False, True}, {Find(form, "HD_BAND").Visible, Find(form, "HD_HIDDEN").Visible})
        Assert.Equal(Color.BlueViolet, Find(form, "HD_HIDDEN").BackColor)
        ' F4 brings back the layout as built, though there is no status bar to clear.
        Press(form, Keys.F4)
        ' After F4 the visibility is back to what it was right after the build.
        Assert.Equal({False, True, False}, {Find(form, "HD_BAND").Visible, Find(form, "HD_INPANEL").Visible, Find(form, "HD_HIDDEN").Visible})
        form.Close()

        ' Skip(1) drops the ToolStrip line, so with no toolbar HD_BAND at y 40 is no longer
        ' hidden.
        form = Preview(lines.Skip(1).ToArray())
        form.Show()
        Assert.True(Find(form, "HD_BAND").Visible)
        form.Close()
    End Sub

    <Fact>
    Public Sub CaptionsOnTwoLinesAndFractionalFontSizesReadTheSameOnAnyCulture()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' German culture uses a comma as the decimal separator, so reading 9.75 through the
        ' current culture would go wrong here.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim form As Form = Preview(
                "Me.HD_TWO = New System.Windows.Forms.Label()",
                "Me.HD_TWO.Font = New System.Drawing.Font(""Arial"", 9.75!)",
                "Me.HD_TWO.Text = ""First"" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & ""Second""")

            ' The ChrW(13) and ChrW(10) pair comes out as a single line feed, and the expected
            ' size of 10 is 9.75 rounded to a whole point.
            Assert.Equal(("First" & vbLf & "Second", 10.0F), (Find(form, "HD_TWO").Text, Find(form, "HD_TWO").Font.Size))
        Finally
            ' The culture is restored in Finally so that later tests on this thread run under the
            ' original culture.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub SmrLinesGiveEachObjectsDefinition()
        Dim net As String = Path.Combine(Path.GetTempPath(), "smr-" & Guid.NewGuid().ToString("N"))
        ' ReadObjFromSMR is given the UNT_F folder and finds the file two levels up under LIB, in
        ' GEN\SMR, so both folders must exist in that shape.
        Directory.CreateDirectory(Path.Combine(net, "LIB", "GEN", "SMR"))
        Directory.CreateDirectory(Path.Combine(net, "LIB", "UNT", "UNT_F"))
        File.WriteAllLines(Path.Combine(net, "LIB", "GEN", "SMR", "SKX.smr"), {
            "' comment = ignored",
            "  MaxDetails = 20 10 5 3",
            "Obj = hd_tokcd I X 6 0 A L 0 N 999999",
            "vObj = BD_HINCD I X 8 0 A R 0 N XXXX",
            "Obj = X_ED_Y O N 1",
            "Obj = HD_TOKCD O N 9 0 M R 0 K 99",
            "Obj = LONELY",
            "Other = HD_OTHER 1"})

        ' The program id is passed with spaces around it; the file SKX.smr is still found.
        Dim smr As Dictionary(Of String, String) = Module1.ReadObjFromSMR(Path.Combine(net, "LIB", "UNT", "UNT_F"), " SKX ")

        ' The comment, Other and LONELY lines give no entry. Keys are upper-cased. The later
        ' HD_TOKCD line replaces the earlier value but keeps its first position. BD_HINCD and
        ' X_ED_Y get a _0 suffix.
        Assert.Equal({"MAXDETAILS=20 10 5 3", "HD_TOKCD=O N 9 0 M R 0 K 99", "BD_HINCD_0=I X 8 0 A R 0 N XXXX", "X_ED_Y_0=O N 1"},
                     smr.Select(Function(kv) $"{kv.Key}={kv.Value}"))
    End Sub

    <Fact>
    Public Sub ScaleNamesTheThreeUnitCellOfAWidth()
        Dim window As New details(New Button(), New Dictionary(Of String, String), 0, 0, "")

        ' 7 and 31 are of the form 3n+1 and come back alone. 8 lies between 7 and 10, and 0 lies
        ' between -2 and 1, so both bounds of the cell are given.
        Assert.Equal({"7", "7,10", "-2,1", "31"}, {window.ScaleSizeCal(7), window.ScaleSizeCal(8), window.ScaleSizeCal(0), window.ScaleSizeCal(31)})
    End Sub
End Class
