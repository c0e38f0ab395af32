''' <summary>
''' The jobs of Form1, each on a fresh database registered the way the start does it.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random temp folder, so RegisterDatabase finds no
    ''' Sample.sqlite there and builds it again from Sample.sql: every test starts from the same
    ''' three movies.
    ''' </summary>
    Private ReadOnly _folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    ''' <summary>
    ''' Forms are kept here so that Dispose can dispose them before the folder is deleted.
    ''' </summary>
    Private ReadOnly _forms As New List(Of Form1)

    Public Sub New()
        IO.Directory.CreateDirectory(_folder)
        Program.RegisterDatabase(_folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _forms.ForEach(Sub(form) form.Dispose())
        IO.Directory.Delete(_folder, True)
    End Sub

    ''' <summary>
    ''' Showing the form raises Load, where the toolstrip takes the form's PrimaryBusinessObject;
    ''' Click needs that business object.
    ''' </summary>
    Private Function Start() As Form1
        Dim form As New Form1()
        _forms.Add(form)
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' The toolstrip names each button after its text, so "Next" or "Save" finds the button by
    ''' name.
    ''' </summary>
    Private Shared Sub Click(ByVal form As Form1, ByVal ParamArray buttons() As String)
        For Each button As String In buttons
            form.MaintenanceFormToolStrip1.Items(button).PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' What the database holds, read by a new MoviesBO as after a restart: "key title year" in title order.
    ''' </summary>
    Private Shared Function Saved() As String()
        ' This is a separate MoviesBO with its own table, so it reads what was written to the file
        ' rather than the form's unsaved rows.
        Dim movies As New MoviesBO()
        movies.FillAll()
        Return Enumerable.Range(0, movies.Count).Select(Function(i)
                                                            movies.MoveAbsolute(i)
                                                            Return String.Format("{0} {1} {2}", movies.mv_pk, movies.mv_title, movies.mv_year)
                                                        End Function).ToArray()
    End Function

    ''' <summary>
    ''' The text has the same "key title year" shape as Saved, so a shown movie can be looked up
    ''' among the saved ones.
    ''' </summary>
    Private Shared Function Shown(ByVal form As Form1) As String
        Return String.Format("{0} {1} {2}", form.Label4.Text, form.Textbox1.Text, form.NumericUpDown1.Value)
    End Function

    <Fact()> _
    Public Sub StartShowsTheFirstMovieByTitle()
        Dim form As Form1 = Start()
        Assert.Equal("VFP Auto-Incrementing Sample", form.GradientFormHeader1.Title)
        Assert.Equal("Shows how to retrieve a PK from a VFP AutoInc table", form.GradientFormHeader1.DetailText)
        Assert.Equal("1 Casablanca 1942", Shown(form))
        Assert.True(form.Textbox1.ReadOnly)
    End Sub

    <Fact()> _
    Public Sub ToolstripBrowsesInTitleOrder()
        Dim form As Form1 = Start()
        ' Title order is Casablanca (1), Metropolis (3), Vertigo (2), so the keys are out of
        ' order: key 3 comes second.
        Click(form, "Next")
        Assert.Equal("3 Metropolis 1927", Shown(form))
        Click(form, "Last")
        Assert.Equal("2 Vertigo 1958", Shown(form))
        ' At index 2, which is Count - 1, Next and Last are disabled; at index 0, Prior and First
        ' are disabled.
        Assert.False(form.MaintenanceFormToolStrip1.Items("Next").Enabled)
        Click(form, "Prior", "First")
        Assert.Equal("1 Casablanca 1942", Shown(form))
        Assert.False(form.MaintenanceFormToolStrip1.Items("Prior").Enabled)
    End Sub

    <Fact()> _
    Public Sub NewMoviesGetTheKeysTheDatabaseGaveThem()
        Dim form As Form1 = Start()
        Dim keys As New List(Of String)
        For Each title As String In {"Alien", "Brazil"}
            Click(form, "New")
            ' Add gives the key 0 and the title "", which is why there are two spaces; the test
            ' expects the year to be the current one.
            Assert.Equal("0  " & Date.Now.Year, Shown(form))
            Assert.False(form.Textbox1.ReadOnly)
            form.Textbox1.Text = title
            ' Save inserts without the key and writes last_insert_rowid into the row, so the label
            ' shows the key the database gave.
            Click(form, "Save")
            Assert.True(form.Textbox1.ReadOnly)
            Assert.Contains(Shown(form), Saved())
            keys.Add(form.Label4.Text)
        Next
        Assert.NotEqual(keys(0), keys(1))
        ' The three seeded movies plus the two inserts make five.
        Assert.Equal(5, Saved().Length)
    End Sub

    <Fact()> _
    Public Sub AMovieWithoutATitleIsRefused()
        Dim form As Form1 = Start()
        Click(form, "New", "Save")
        Assert.Contains("mv_title", form.MaintenanceFormToolStrip1.Items("BrokenRules").Text)
        ' A refused Save keeps the editing state, so the row stays open for correction.
        Assert.Equal(BusinessEditingState.Adding, form.Movies.EditingState)
        Assert.False(form.Textbox1.ReadOnly)
        ' Undo's RejectChanges removes the added row and makes index 0 current again. Edit is
        ' needed before typing, because SetFieldValue ignores values while idle.
        Click(form, "Undo", "Edit")
        form.Textbox1.Text = " "
        Click(form, "Save")
        Assert.Equal(BusinessEditingState.Editing, form.Movies.EditingState)
        Assert.Equal({"1 Casablanca 1942", "3 Metropolis 1927", "2 Vertigo 1958"}, Saved())
    End Sub

    <Fact()> _
    Public Sub EditUpdatesTheMovie()
        Dim form As Form1 = Start()
        Click(form, "Next", "Edit")
        form.Textbox1.Text = "Metropolis (restored)"
        ' Setting Value changes the text, and OnTextChanged writes 1928 back if it lies within
        ' Minimum and Maximum.
        form.NumericUpDown1.Value = 1928
        Click(form, "Save")
        Assert.Equal({"1 Casablanca 1942", "3 Metropolis (restored) 1928", "2 Vertigo 1958"}, Saved())
    End Sub

    <Fact()> _
    Public Sub UndoDropsUnsavedChanges()
        Dim form As Form1 = Start()
        Click(form, "Last", "Edit")
        form.Textbox1.Text = "Psycho"
        Click(form, "Undo")
        Assert.Equal("2 Vertigo 1958", Shown(form))
        Click(form, "New")
        form.Textbox1.Text = "Psycho"
        ' The row from New is dropped, and the index returns to 2, the row before it.
        Click(form, "Undo")
        Assert.Equal("2 Vertigo 1958", Shown(form))
        Assert.Equal(3, form.Movies.Count)
        Assert.Equal({"1 Casablanca 1942", "3 Metropolis 1927", "2 Vertigo 1958"}, Saved())
    End Sub

    <Fact()> _
    Public Sub DeleteRemovesTheMovie()
        Dim form As Form1 = Start()
        ' After Vertigo at index 2 is deleted, the index becomes Min(2, 1) = 1, Metropolis; then
        ' Min(1, 0) = 0; then Min(0, -1) = -1, with no current row.
        Click(form, "Last", "Delete")
        Assert.Equal("3 Metropolis 1927", Shown(form))
        Assert.Equal({"1 Casablanca 1942", "3 Metropolis 1927"}, Saved())
        Click(form, "Delete", "Delete")
        ' Without a current row, GetFieldValue returns Nothing and CStr turns it into "".
        Assert.Equal(" ", form.Label4.Text & " " & form.Textbox1.Text)
        Assert.Empty(Saved())
    End Sub

    <Fact()> _
    Public Sub AMoviesBOSurvivesBinarySerialization()
        Dim movies As New MoviesBO()
        movies.FillAll()
        ' GetObjectData writes the table and index 2, and the serialization constructor reads them
        ' back, so the copy's current row is Vertigo.
        movies.MoveAbsolute(2)
        Dim stream As New IO.MemoryStream()
        Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        formatter.Serialize(stream, movies)
        stream.Position = 0
        Dim copy As MoviesBO = CType(formatter.Deserialize(stream), MoviesBO)
        Assert.Equal(3, copy.Count)
        Assert.Equal("Vertigo", copy.mv_title)
        copy.Add()
        Assert.Equal(Date.Now.Year, copy.mv_year)
        Assert.False(copy.Save())
        Assert.Contains("mv_title", copy.BrokenRules(0))
    End Sub

End Class
