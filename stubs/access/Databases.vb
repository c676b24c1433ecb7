Imports Mono.Data.Sqlite

' Makes the program's Access databases for the stand-in (SQLite files) from schema.sql: run with
' the program's Data folder, it writes Data\access\db_keyroll.accdb (KEYROLL1 ... KEYROLL11 and
' KEYROLL holding the rows of the category tables of Data\rtf), my_list.accdb and test.accdb
' (KEYROLL), and the empty templates keyroll.accdbbak and keyroll.mdbbak. A database already
' there is kept, with the changes made to it.
Public Module Databases
    Private ReadOnly Tables As New Dictionary(Of String, String()) From {
        {"db_keyroll.accdb", {"zashhita_sistemy", "provodnik_explorer", "menju_pusk", "rabochij_stol", "moj_kompjuter", "internet_explorer",
                              "panel_upravlenija", "nastrojka_windows", "zapret", "processor", "zapusk_programm", "konfiguracija"}},
        {"my_list.accdb", {"my_list"}}, {"test.accdb", {"test"}}, {"keyroll.accdbbak", {}}, {"keyroll.mdbbak", {}}}

    Public Sub Main(ByVal args As String())
        Make(args(0))
    End Sub

    Public Sub Make(ByVal data As String)
        IO.Directory.CreateDirectory(IO.Path.Combine(data, "access"))
        Dim schema As String = IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Databases).Assembly.Location), "schema.sql"))
        For Each database In Tables
            Dim file As String = IO.Path.Combine(data, "access", database.Key)
            If IO.File.Exists(file) Then Continue For
            Using connection As New SqliteConnection("Data Source=" & file)
                connection.Open()
                Using command As New SqliteCommand(schema, connection)
                    command.ExecuteNonQuery()
                End Using
                ' The last category is the database's KEYROLL, the others KEYROLL1, KEYROLL2, ...
                For i As Integer = 0 To database.Value.Length - 1
                    Dim table As String = "KEYROLL" & If(i = database.Value.Length - 1, "", CStr(i + 1))
                    For Each line As String In IO.File.ReadAllLines(IO.Path.Combine(data, "rtf", database.Value(i) & ".rtf"))
                        Using insert As New SqliteCommand("INSERT INTO " & table & " VALUES (?, ?, ?, ?, ?, ?)", connection)
                            For Each cell As String In line.Split(ControlChars.Tab)
                                insert.Parameters.Add(New SqliteParameter With {.Value = cell})
                            Next
                            insert.ExecuteNonQuery()
                        End Using
                    Next
                Next
            End Using
        Next
    End Sub
End Module
