Module Program

    ''' <summary>
    ''' Registers the database Sample.dbc, kept beside the program, and runs Form1.
    ''' </summary>
    <STAThread()> _
    Sub Main()
        RegisterDatabase(AppDomain.CurrentDomain.BaseDirectory)
        Application.Run(New Form1())
    End Sub

    ''' <summary>
    ''' Registers Sample.dbc in the folder; on the first start its file is made from Sample.sql.
    ''' </summary>
    Sub RegisterDatabase(ByVal folder As String)
        VfpDatabase.Register("Sample.dbc", IO.Path.Combine(folder, "Sample.sqlite"), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample.sql"))
    End Sub

End Module
