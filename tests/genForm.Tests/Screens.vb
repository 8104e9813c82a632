Imports System.Reflection
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives genForm as a user does: its start with the example screens in 001_genForm/example, key
''' presses and clicks through the forms' own event handling, and the dialogs that open on the way.
''' </summary>
Friend Module Screens
    Public ReadOnly Root As String = FindRoot(AppDomain.CurrentDomain.BaseDirectory)
    Public ReadOnly Example As String = Path.Combine(Root, "001_genForm", "example")
    Public ReadOnly NetPath As String = Path.Combine(Example, "NET", "LIB", "UNT", "UNT_F")
    Public Const Service As String = "GENFORMTEST"
    Private failure As Exception

    ''' <summary>
    ''' genForm reads its icons from the folder of the running executable, which under dotnet test
    ''' is the test host's: they are put there as the build puts them beside genForm.exe.
    ''' </summary>
    Sub New()
        Dim icons As String = Path.Combine(Application.StartupPath, "icon")
        Directory.CreateDirectory(icons)
        For Each png In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "icon"), "*.png")
            File.Copy(png, Path.Combine(icons, Path.GetFileName(png)), True)
        Next
    End Sub

    Private Function FindRoot(folder As String) As String
        Do Until File.Exists(Path.Combine(folder, "genForm.sln"))
            folder = Path.GetDirectoryName(folder)
        Loop
        Return folder
    End Function

    ''' <summary>The database made from the shipped schema and the example's data.</summary>
    Public Sub CreateDatabase()
        Dim file As String = Path.GetFullPath(Service & ".db")
        IO.File.Delete(file)
        Using connection As New SqliteConnection("Data Source=" & file)
            connection.Open()
            For Each script In {Path.Combine(Root, "001_genForm", "src", "schema.sql"), Path.Combine(Example, "example.sql")}
                Using command As New SqliteCommand(IO.File.ReadAllText(script), connection)
                    command.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Starts genForm for a screen of the example as its users do, runs body on the preview window
    ''' once it is open, then closes it.
    ''' </summary>
    Public Sub StartGenForm(prgid As String, body As Action(Of Form))
        Dim wnd As String = Path.Combine(Example, "NET", "WND")
        WhenFormsOpen(body)
        Module1.Main({prgid, Path.Combine(wnd, prgid & ".DESIGNER.VB"), Path.Combine(Path.GetTempPath(), prgid & ".xml"),
                      Path.Combine(wnd, prgid & ".resX"), "CYNOTOR_RPS", "localhost", "pass", Service, "1521", NetPath})
        For Each leftOpen In Application.OpenForms.Cast(Of Form)().ToList()
            leftOpen.Close()
        Next
        ThrowFailure()
    End Sub

    ''' <summary>Builds a preview from designer file lines as Main does, without showing it.</summary>
    Public Function Preview(ParamArray designerLines() As String) As Form
        Dim folder As String = Path.Combine(Path.GetTempPath(), "genform-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        File.WriteAllLines(Path.Combine(folder, "X.DESIGNER.VB"), designerLines)
        Dim processor As New DesignFileProcessor(Path.Combine(folder, "X.DESIGNER.VB"), Path.Combine(folder, "X.xml"), "", "X")
        processor.ProcessDesignFile()
        Return New XmlToFormGenerator(Path.Combine(folder, "X.xml"), processor.haveToolbar, "", processor.menuStripName,
                                      processor.menuItemsList, processor.controlsDict, processor.toolStripButtons).GenerateForm()
    End Function

    ''' <summary>
    ''' Runs each handler on the next window that opens, modal ones included, and closes that
    ''' window afterwards. A failure inside is kept for ThrowFailure.
    ''' </summary>
    Public Sub WhenFormsOpen(ParamArray handlers() As Action(Of Form))
        Dim pending As New Queue(Of Action(Of Form))(handlers)
        Dim seen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each opened In Application.OpenForms.Cast(Of Form)().ToList()
                    If pending.Count > 0 AndAlso opened.Visible AndAlso seen.Add(opened) Then
                        Try
                            pending.Dequeue()(opened)
                        Catch ex As Exception
                            If failure Is Nothing Then failure = ex
                        End Try
                        If Not opened.IsDisposed Then opened.Close()
                    End If
                Next
                If pending.Count = 0 Then timer.Dispose()
            End Sub
        timer.Start()
    End Sub

    Public Sub ThrowFailure()
        Dim found As Exception = failure
        failure = Nothing
        If found IsNot Nothing Then Throw New Exception(found.Message, found)
    End Sub

    ''' <summary>The message of a message box, or a window's title.</summary>
    Public Function Message(window As Form) As String
        Dim text As FieldInfo = window.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(text Is Nothing, window.Text, CStr(text.GetValue(window)))
    End Function

    Public Function Find(parent As Control, name As String) As Control
        Return parent.Controls.Find(name, True).Single()
    End Function

    Public Function OpenDetails() As details
        Return Application.OpenForms.OfType(Of details)().Single()
    End Function

    ''' <summary>Raises one of a control's own events through its protected On... method.</summary>
    Public Sub Raise(target As Object, method As String, args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    Public Sub Press(window As Form, keys As Keys)
        Raise(window, "OnKeyDown", New KeyEventArgs(keys))
    End Sub

    Public Sub Click(target As Control)
        Raise(target, "OnClick", EventArgs.Empty)
    End Sub

    Public Sub Mouse(target As Control, method As String, x As Integer, y As Integer)
        Raise(target, method, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    ''' <summary>The grid of a FormGridView; a click or double-click on a row goes through its cell events.</summary>
    Public Function Grid(window As Form) As DataGridView
        Return window.Controls.OfType(Of DataGridView)().Single()
    End Function

    ''' <summary>The rows of a window's grid, or of the named one, as "cell|cell|...".</summary>
    Public Function Rows(window As Form, Optional gridName As String = Nothing) As String()
        Dim shown As DataGridView = If(gridName Is Nothing, Grid(window), CType(Find(window, gridName), DataGridView))
        Return RowsOf(CType(shown.DataSource, DataTable))
    End Function

    Public Function RowsOf(table As DataTable) As String()
        If table Is Nothing Then Return {}
        Return table.Rows.Cast(Of DataRow)().Select(Function(row) String.Join("|", row.ItemArray.Select(Function(cell) Trim(CStr(cell))))).ToArray()
    End Function

    Public Sub ClickRow(window As Form, row As Integer, Optional method As String = "OnCellClick")
        Raise(Grid(window), method, New DataGridViewCellEventArgs(0, row))
    End Sub
End Module
