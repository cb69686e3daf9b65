<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real Main_Frm with the stand-in browser engine. Under the test host the program's
''' folder (Application.StartupPath) is the host's, so the database and templates are laid there and
''' removed afterwards.
''' </summary>
Public Class Main_FrmTests
    Implements IDisposable

    Private ReadOnly Folder As String = Application.StartupPath
    Private ReadOnly Created As New List(Of String)
    ''' <summary>
    ''' The test assembly's folder, which holds the built html templates and acCoachS.exe, and has
    ''' no AcData.
    ''' </summary>
    Private ReadOnly Built As String = Path.GetDirectoryName(GetType(Main_FrmTests).Assembly.Location)
    Private Frm As acCoachS.Main_Frm

    Public Sub New()
        ' Each entry is recorded before anything is copied or created, so Created lists only what
        ' the fixture itself adds, and Dispose leaves entries that were already there.
        For Each name As String In {"html", "AcData", "errorFile.log"}
            Dim target As String = Path.Combine(Folder, name)
            If Not File.Exists(target) AndAlso Not Directory.Exists(target) Then Created.Add(target)
        Next
        For Each source As String In Directory.GetFiles(Path.Combine(Built, "html"), "*", SearchOption.AllDirectories)
            ' Cutting Built and its separator keeps the relative path, so a template at
            ' Built/html/x.css lands at Folder/html/x.css.
            Dim target As String = Path.Combine(Folder, source.Substring(Built.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(source, target, True)
        Next
        ' The folder must exist before the deletes below, because File.Delete throws for a missing
        ' directory but not for a missing file. This gives each test no database and no error log
        ' to start with.
        Directory.CreateDirectory(Path.Combine(Folder, "AcData"))
        File.Delete(Path.Combine(Folder, "AcData", "acCoachDB.db"))
        File.Delete(Path.Combine(Folder, "errorFile.log"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Frm IsNot Nothing Then Frm.Dispose()
        For Each target As String In Created
            ' A recorded entry may be a folder (html, AcData) or the log file, so each kind is
            ' removed with its own call.
            If Directory.Exists(target) Then Directory.Delete(target, True) Else File.Delete(target)
        Next
    End Sub

    Private Sub Sql(command As String, ParamArray values As String())
        Using conn As New SQLiteConnection("Data Source=" & Path.Combine(Folder, "AcData", "acCoachDB.db"))
            conn.Open()
            Using cmd As New SQLiteCommand(command, conn)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Sub AddTrack(track As String)
        ' The name is quoted but its quotes are not doubled, so these tests pass only plain track
        ' names. The AUTOINCREMENT column makes SQLite keep the sqlite_sequence table that the
        ' gallery test expects to be hidden.
        Sql("CREATE TABLE """ & track & """ (id INTEGER PRIMARY KEY AUTOINCREMENT, ac_date TEXT, ac_car TEXT, ac_session TEXT, ac_lasttime TEXT, ac_besttime TEXT, ac_ibesttime TEXT, ac_validetracks TEXT)")
    End Sub

    ''' <summary>
    ''' Session, best and ideal best are fixed to Race, 1:39 and 1:38, which is what the lap-row
    ''' assertion expects; only date, car, last time and validity vary.
    ''' </summary>
    Private Sub AddLap(track As String, day As String, car As String, last As String, valid As String)
        Sql("INSERT INTO """ & track & """ (ac_date, ac_car, ac_session, ac_lasttime, ac_besttime, ac_ibesttime, ac_validetracks) VALUES (@p0, @p1, 'Race', @p2, '1:39', '1:38', @p3)", day, car, last, valid)
    End Sub

    Private Sub Open()
        ' The initializer sets DebugAPP before Show raises Load.
        Frm = New acCoachS.Main_Frm With {.DebugAPP = 0}
        Frm.Show()
    End Sub

    Private Function Ctl(name As String) As Object
        ' The search includes nested containers, and an unknown name throws on (0). Returning
        ' Object lets callers reach DocumentText, Checked or Image through late binding.
        Return Frm.Controls.Find(name, True)(0)
    End Function

    Private Function Page() As String
        Return Ctl("Wbrows_Wb").DocumentText
    End Function

    Private Sub Navigate(url As String)
        Ctl("Wbrows_Wb").Navigate(url)
    End Sub

    ''' <summary>What a user's click or hover makes the control raise.</summary>
    Private Sub Raise(name As String, handler As String)
        ' The protected handler is looked up on Control, but invoking it dispatches to the
        ' control's override, so a checkbox's OnClick toggles Checked just as a real click does.
        GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(name), {EventArgs.Empty})
    End Sub

    Private Function Cars() As String
        ' Each car name is a single word character after "car" between tags, so Cars gives the lap
        ' rows' order, for example "carA,carB".
        Return String.Join(",", Regex.Matches(Page(), ">(car\w)<").Cast(Of Match).Select(Function(m) m.Groups(1).Value))
    End Function

    Private Function SortBoxesShown() As Boolean
        ' True only in the gallery state: the sort boxes show and Home and Refresh are hidden.
        Return Ctl("Asc_Chk").Visible AndAlso Ctl("Date_Chk").Visible AndAlso Not Ctl("Home_Pik").Visible AndAlso Not Ctl("Refresh_Pik").Visible
    End Function

    <Fact>
    Public Sub Start_ShowsTheGalleryInTheIndexTemplates()
        AddTrack("ks_barcelona")
        AddTrack("monza")
        Open()
        Assert.Equal("acCoach Statistics", Frm.Text)
        Dim html As String = Page()
        Assert.StartsWith("<html>", html)
        Assert.Contains("<a href=""ks_barcelona"">ks_barcelona</a>", html)
        Assert.Contains("<a href=""monza"">monza</a>", html)
        Assert.EndsWith("</html>", html.Trim())
        Assert.False(File.Exists(Path.Combine(Folder, "errorFile.log")))
    End Sub

    <Fact>
    Public Sub Gallery_LeavesOutSqliteSequence_BreaksRowsByFour_AndPicksMaps()
        ' There are five tracks, so the gallery fills one row of four and a second row of one. The
        ' track trk___lay gets its own map under the folders trk\lay.
        For Each track As String In {"a1", "a2", "a3", "a4", "trk___lay"}
            AddTrack(track)
        Next
        AddLap("a1", "2026-12-01", "carA", "1:40", "Yes")
        Directory.CreateDirectory(Path.Combine(Folder, "html", "Tracks_data", "trk", "lay"))
        File.Copy(Path.Combine(Folder, "html", "Tracks_data", "map.png"), Path.Combine(Folder, "html", "Tracks_data", "trk", "lay", "map.png"), True)
        Open()
        Dim html As String = Page()
        Assert.DoesNotContain("sqlite_sequence", html)
        Dim rows As String() = html.Split({"</tr><tr>"}, StringSplitOptions.None)
        Assert.Equal(2, rows.Length)
        Assert.Equal(4, Regex.Matches(rows(0), "<td>").Count)
        Assert.Equal(1, Regex.Matches(rows(1), "<td>").Count)
        Assert.Contains("Tracks_data\trk\lay\map.png""><div class=""container""><p><a href=""trk___lay"">", html)
        ' A track with no map folder of its own falls back to the shared map.png, written here
        ' with a doubled backslash.
        Assert.Contains("Tracks_data\\map.png""><div class=""container""><p><a href=""a1"">", html)
    End Sub

    <Fact>
    Public Sub OpenTrack_ShowsItsLapsWithCountRowClassesAndValidity()
        AddTrack("spa")
        AddTrack("monza")
        AddLap("spa", "2026-12-01", "carA", "1:40", "Yes")
        AddLap("spa", "2026-12-02", "carB", "1:41", "No")
        AddLap("spa", "2026-12-03", "carC", "1:42", "Yes")
        ' Two rows remain, but the count below still reads 3, because sqlite_sequence keeps the
        ' highest id handed out, not the number of rows.
        Sql("DELETE FROM spa WHERE ac_car = 'carC'")
        Open()
        Navigate("spa")
        Dim html As String = Page()
        Assert.Contains("<td>spa </td><td>Laps Count ( 3 )</td>", html)
        ' The row class alternates from tg-nrix to tg-nrixe, and validity adds y for Yes and n for
        ' No.
        Assert.Contains("<td class=""tg-nrix"">2026-12-01</td><td class=""tg-nrix"">carA</td><td class=""tg-nrix"">Race</td><td class=""tg-nrix"">1:40</td><td class=""tg-nrix"">1:39</td><td class=""tg-nrix"">1:38</td><td class=""tg-nrixy"">Yes</td></tr>", html)
        Assert.Contains("<td class=""tg-nrixe"">carB</td>", html)
        Assert.Contains("<td class=""tg-nrixen"">No</td></tr>", html)
        Assert.Equal("carA,carB", Cars())
        Assert.False(SortBoxesShown())
        Assert.True(Ctl("Home_Pik").Visible AndAlso Ctl("Refresh_Pik").Visible)
    End Sub

    <Fact>
    Public Sub SortBoxes_ActAsRadioPairs_AndOrderTheNextTable()
        AddTrack("ks_barcelona")
        AddLap("ks_barcelona", "2026-12-01", "carA", "1:50", "Yes")
        AddLap("ks_barcelona", "2026-12-02", "carB", "1:40", "Yes")
        AddLap("ks_barcelona", "2026-12-03", "carC", "1:45", "Yes")
        Open()
        Dim steps As New List(Of String)
        ' Each box is clicked off and on again, so every branch of the four handlers runs once.
        For Each box As String In {"", "Asc_Chk", "Asc_Chk", "Desc_Chk", "Desc_Chk", "BestTime_Chk", "BestTime_Chk", "Date_Chk", "Date_Chk"}
            If box <> "" Then Raise(box, "OnClick")
            ' After every click exactly one box of each pair stays checked.
            Assert.NotEqual(Ctl("Asc_Chk").Checked, Ctl("Desc_Chk").Checked)
            Assert.NotEqual(Ctl("BestTime_Chk").Checked, Ctl("Date_Chk").Checked)
            Navigate("ks_barcelona")
            steps.Add(Cars())
            ' Home brings the boxes back into view for the next click; a choice only shows on the
            ' next table opened.
            Raise("Home_Pik", "OnClick")
        Next
        Assert.Equal({"carB,carC,carA", "carA,carC,carB", "carB,carC,carA", "carA,carC,carB", "carB,carC,carA", "carA,carB,carC", "carB,carC,carA", "carA,carB,carC", "carB,carC,carA"}, steps)
    End Sub

    <Fact>
    Public Sub BackToGallery_ByHomeOrAccueil_ButNotByBlank()
        AddTrack("ks_barcelona")
        Open()
        Navigate("ks_barcelona")
        ' A blank page does not count as going home, so the boxes stay hidden until Home or
        ' accueil.
        Navigate("about:blank")
        Assert.False(SortBoxesShown())
        Raise("Home_Pik", "OnClick")
        Assert.True(SortBoxesShown())
        Assert.Contains("<a href=""ks_barcelona"">", Page())
        Navigate("ks_barcelona")
        Navigate("accueil")
        Assert.True(SortBoxesShown())
        Assert.Contains("<a href=""ks_barcelona"">", Page())
    End Sub

    <Fact>
    Public Sub Refresh_ReadsTheShownTrackAgain()
        AddTrack("ks_barcelona")
        AddLap("ks_barcelona", "2026-12-01", "carA", "1:40", "Yes")
        Open()
        Navigate("ks_barcelona")
        ' The lap is added after the table is shown, so only Refresh's reread can make it show up,
        ' along with a count of 2.
        AddLap("ks_barcelona", "2026-12-02", "carB", "1:41", "Yes")
        Raise("Refresh_Pik", "OnClick")
        Assert.Equal("carA,carB", Cars())
        Assert.Contains("Laps Count ( 2 )", Page())
    End Sub

    <Fact>
    Public Sub Hover_SwapsHomeAndRefreshPictures()
        AddTrack("ks_barcelona")
        Open()
        For Each pik As String In {"Home_Pik", "Refresh_Pik"}
            ' The hover pictures are told apart only by their top-left pixel.
            Dim before As Color = Ctl(pik).Image.GetPixel(0, 0)
            Raise(pik, "OnMouseEnter")
            Assert.NotEqual(before, Ctl(pik).Image.GetPixel(0, 0))
            Raise(pik, "OnMouseLeave")
            Assert.Equal(before, Ctl(pik).Image.GetPixel(0, 0))
        Next
    End Sub

    <Fact>
    Public Sub ErrorReport_AppendsTheStepAndMessageToTheLog()
        ' The table lacks ac_lasttime, so reading it fails, and the test expects the step name and
        ' SQLite's message to be written to the log rather than thrown.
        Sql("CREATE TABLE broken (id INTEGER PRIMARY KEY AUTOINCREMENT, ac_date TEXT, ac_car TEXT)")
        Open()
        Navigate("broken")
        Dim log As String = File.ReadAllText(Path.Combine(Folder, "errorFile.log"))
        Assert.Contains("Error section [ ReadDataBase ]", log)
        Assert.Contains("no such column: ac_lasttime", log)
    End Sub

    ''' <summary>The program ends in its own Load, so it runs as its own process, from the build folder, which has no AcData.</summary>
    <Fact>
    Public Sub NoDatabase_ShowsTheBoxAndEnds()
        ' It is started from the build folder, so Load finds no database.
        Dim program As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Built, "acCoachS.exe") & """") With {.UseShellExecute = False})
        Try
            ' The box is answered with Return once it takes keys, which may be a while after it shows.
            Dim answered As Boolean = False
            For attempt As Integer = 1 To 30
                ' xdotool exits with 0 only when it found a visible window with that title and
                ' sent the key.
                Dim box As Process = Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name ""acCoach Statistics"" key --window %@ Return") With {.UseShellExecute = False})
                box.WaitForExit()
                ' Once any attempt has reached the box, the result stays true.
                answered = answered OrElse box.ExitCode = 0
                ' At most 30 rounds of two seconds each before giving up.
                If program.WaitForExit(2000) Then Exit For
            Next
            Assert.True(answered AndAlso program.HasExited)
        Finally
            ' The program is killed if it is still running, so it cannot outlive a failed test.
            If Not program.HasExited Then program.Kill()
        End Try
    End Sub
End Class
