''' <summary>
''' Exercises genForm's database features on the SKAETZZ example: the details window's item
''' definition and relation grid, and the lists that F5, Shift+F5 and F7 open. The constructor
''' rebuilds the SQLite database for each test. Each test queues handlers with WhenFormsOpen before
''' pressing the key that opens a modal window. Values captured inside those handlers are asserted
''' once Press returns. Module1.SUBCLASS is shared state that lookups are filtered by, so it is
''' reset to the main form class before every test.
''' </summary>
Public Class DatabaseTests
    Sub New()
        CreateDatabase()
        ' TheItemIdIsTheSecondPartOfTheControlName sets this to FR_SUB1 and opening a sub screen
        ' switches it too, so each test must start from the main screen's class.
        Module1.SUBCLASS = "FR_SSSMAIN"
    End Sub

    <Fact>
    Public Sub DetailsShowTheItemsDatabaseDefinitionAndRelations()
        StartGenForm("SKAETZZ",
            Sub(preview)
                Click(Find(preview, "HD_TOKCD"))
                Dim details As details = OpenDetails()
                ' The expected values and the control names pair up by position, so both arrays
                ' must stay in the same order.
                Assert.Equal({"Customer code", "TOKCD", "Customer code", "TOKUISAKI CODE", "X", "C", "6", "999999", "TOKMTA", "Customer key"},
                             {"HD_ITEMNAME", "HD_DBID", "HD_DBNAME", "HD_DBKATA", "HD_DBTYPE", "HD_DBKIND", "HD_DBBYTE", "HD_DBFORMAT", "HD_DBREF", "HD_DBNOTE"}.Select(Function(n) Find(details, n).Text))
                ' RowsOf joins each relation row with "|"; TOKCD appears on the right-hand side of
                ' one relation and the left-hand side of the other, and both are listed.
                Assert.Equal({"画面|TOKCD|画面|TOKNM", "FR_SUB1|CUSTNO|画面|TOKCD"}, Rows(details, "GRID_IRT"))

                ' TOKNM has an SMR entry but no KOUMOKU row.
                Click(Find(preview, "HD_TOKNM"))
                ' The details window opened above is reused, so this click only refreshes its
                ' fields.
                Assert.Equal({"Not Found", "--", "--"}, {"HD_ITEMNAME", "HD_DBID", "HD_DBNOTE"}.Select(Function(n) Find(details, n).Text))
                Assert.Equal({"画面|TOKCD|画面|TOKNM"}, Rows(details, "GRID_IRT"))

                ' HINCD's row leaves its format, reference item and note empty.
                Click(Find(preview, "BD_HINCD_0"))
                ' The item id is HINCD, the part between the underscores, so the detail row suffix
                ' _0 does not change the lookup.
                Assert.Equal({"Item code", "8", "", "", ""}, {"HD_ITEMNAME", "HD_DBBYTE", "HD_DBFORMAT", "HD_DBREF", "HD_DBNOTE"}.Select(Function(n) Find(details, n).Text))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheItemIdIsTheSecondPartOfTheControlName()
        ' A details window with a dummy button, an empty SMR dictionary and a zero position is
        ' enough to call its lookup methods directly.
        Dim window As New details(New Button(), New Dictionary(Of String, String), 0, 0, "")
        ' Set by hand because this test never goes through Module1.Main.
        Module1.Service = Service
        Module1.PRGID = "SKAETZZ"

        ' HD_TOKCD and X_TOKCD_Y both give TOKCD as the second part and find one row. TOKCD has no
        ' second part, and HD_TOKCDX gives TOKCDX, so both find none.
        Assert.Equal({1, 1, 0, 0}, {"HD_TOKCD", "X_TOKCD_Y", "TOKCD", "HD_TOKCDX"}.Select(Function(id) window.GetItemName("s", "h", "p", Service, id, "1").Rows.Count))
        Module1.SUBCLASS = "FR_SUB1"
        ' With SUBCLASS at FR_SUB1, the relation whose first column is FR_SUB1 is found for
        ' CUSTNO.
        Assert.Equal({"FR_SUB1|CUSTNO|画面|TOKCD"}, RowsOf(window.GetIRTInfo("s", "h", "p", Service, "HD_CUSTNO", "1")))
        ' A name without an underscore has no second part, so no relation is found.
        Assert.Empty(RowsOf(window.GetIRTInfo("s", "h", "p", Service, "CUSTNO", "1")))
    End Sub

    <Fact>
    Public Sub F5ListsTheSlistsOfTheScreensUnitsAndOpensOne()
        StartGenForm("SKAETZZ",
            Sub(preview)
                ' Filled inside the handlers and asserted after Press, which only returns once the
                ' modal grid has closed.
                Dim listed As String() = Nothing
                Dim opened As String = Nothing
                WhenFormsOpen(
                    Sub(grid)
                        listed = Rows(grid)
                        ' Row 0 is SKTOKMS, the Slist of the TOKCD unit, so only HD_TOKCD turns
                        ' pink while the other controls keep their colours.
                        ClickRow(grid, 0)
                        Assert.Equal({Color.Pink, SystemColors.Window, Color.FromArgb(255, 255, 192)},
                                     {Find(preview, "HD_TOKCD").BackColor, Find(preview, "BD_HINCD_0").BackColor, Find(preview, "HD_TOKNM").BackColor})
                        ' Row 1 is WLS_LIST, the HINCD unit's Slist; the previous mark is undone
                        ' before BD_HINCD_0 is marked.
                        ClickRow(grid, 1)
                        Assert.Equal({SystemColors.Window, Color.Pink}, {Find(preview, "HD_TOKCD").BackColor, Find(preview, "BD_HINCD_0").BackColor})
                        ' Queued from inside the grid's handler so that it catches the screen the
                        ' double click opens rather than the grid itself.
                        WhenFormsOpen(Sub(screen) opened = screen.Text)
                        ClickRow(grid, 0, "OnCellDoubleClick")
                    End Sub)
                Press(preview, Keys.F5)
                ' Units 11 to 19 only; WLS_LIST before a screen, a screen before WLS_Calendar;
                ' names from the screen's program, else the fixed names, else blank.
                Assert.Equal({"SKTOKMS|Customer master", "WLS_LIST|汎用ウィンドウ", "WLS_Calendar|カレンダ", "SKNYUMS|"}, listed)
                ' The opened screen's title joins the program id and its name with an underscore.
                Assert.Equal("SKTOKMS_Customer master", opened)
            End Sub)
    End Sub

    <Fact>
    Public Sub ShiftF5ListsTheSlistsAndMarksTheirUnitsControls()
        StartGenForm("SKAETZZ",
            Sub(preview)
                Dim listed As String() = Nothing
                WhenFormsOpen(
                    Sub(grid)
                        listed = Rows(grid)
                        ClickRow(grid, 0)
                        ' Shift+F5 marks the unit's controls light green, where F5 marks them
                        ' pink.
                        Assert.Equal({Color.LightGreen, SystemColors.Window}, {Find(preview, "HD_TOKCD").BackColor, Find(preview, "BD_HINCD_0").BackColor})
                        ClickRow(grid, 1)
                        Assert.Equal({SystemColors.Window, Color.LightGreen}, {Find(preview, "HD_TOKCD").BackColor, Find(preview, "BD_HINCD_0").BackColor})
                    End Sub)
                Press(preview, Keys.Shift Or Keys.F5)
                ' Unlike the F5 list, this one has two rows, each with a third column naming its
                ' unit, and it gives WLS_LIST a different name.
                Assert.Equal({"SKTOKMS|Customer master|TOKCD.F", "WLS_LIST|General list window|HINCD.F"}, listed)
            End Sub)
    End Sub

    <Fact>
    Public Sub F7ListsSubScreensAndOpensOneWhoseKeysStillWork()
        StartGenForm("SKAETZZ",
            Sub(preview)
                Dim listed As String() = Nothing
                Dim slists As String() = Nothing
                Dim noData As String = Nothing
                WhenFormsOpen(
                    Sub(grid)
                        listed = Rows(grid)
                        WhenFormsOpen(
                            Sub(screen)
                                ' Opening the sub screen switches Module1.SUBCLASS to that
                                ' screen's form class.
                                Assert.Equal(("SKTOKMS_Customer master", "FR_SUB1"), (screen.Text, Module1.SUBCLASS))
                                ' The first handler takes the list F5 opens and the second takes
                                ' the message box F7 shows.
                                WhenFormsOpen(Sub(list) slists = Rows(list), Sub(box) noData = Message(box))
                                Press(screen, Keys.F5)
                                Press(screen, Keys.F7)
                            End Sub)
                        ClickRow(grid, 0, "OnCellDoubleClick")
                    End Sub)
                Press(preview, Keys.F7)
                Assert.Equal({"FR_SUB1|SKTOKMS|Customer sub screen"}, listed)
                ' F5 on the sub screen lists only WLS_LIST, fewer entries than the preview's own
                ' F5 list.
                Assert.Equal({"WLS_LIST|汎用ウィンドウ"}, slists)
                Assert.Equal("No data found!", noData)
            End Sub)
    End Sub
End Class
