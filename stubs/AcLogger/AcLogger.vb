' A stand-in for the racing game's in-game logger, which writes the laps database while one plays.
' It records one lap given on its command line:
'   AcLogger <program folder or .db path> <track> <date> <car> <session> <last> <best> <ideal best> <valid>
' creating AcData\acCoachDB.db and the track's table when they are missing.
Module AcLogger
    Function Main(args As String()) As Integer
        If args.Length <> 9 Then
            Console.Error.WriteLine("usage: AcLogger <program folder or .db path> <track> <date> <car> <session> <last> <best> <ideal best> <valid>")
            Return 2
        End If
        Dim dbPath As String = If(args(0).EndsWith(".db"), args(0), Path.Combine(args(0), "AcData", "acCoachDB.db"))
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(dbPath)))
        ' The table is named after the track; its AUTOINCREMENT id makes sqlite_sequence count the laps.
        Dim table As String = """" & args(1).Replace("""", """""") & """"
        Using conn As New SQLiteConnection("Data Source=" & dbPath & ";Version=3;")
            conn.Open()
            Using create As New SQLiteCommand("CREATE TABLE IF NOT EXISTS " & table & " (id INTEGER PRIMARY KEY AUTOINCREMENT, ac_date TEXT, ac_car TEXT, ac_session TEXT, ac_lasttime TEXT, ac_besttime TEXT, ac_ibesttime TEXT, ac_validetracks TEXT)", conn)
                create.ExecuteNonQuery()
            End Using
            Using insert As New SQLiteCommand("INSERT INTO " & table & " (ac_date, ac_car, ac_session, ac_lasttime, ac_besttime, ac_ibesttime, ac_validetracks) VALUES (@date, @car, @session, @last, @best, @ibest, @valid)", conn)
                Dim names As String() = {"@date", "@car", "@session", "@last", "@best", "@ibest", "@valid"}
                For i As Integer = 0 To names.Length - 1
                    insert.Parameters.AddWithValue(names(i), args(i + 2))
                Next
                insert.ExecuteNonQuery()
            End Using
        End Using
        Return 0
    End Function
End Module
