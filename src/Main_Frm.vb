' Turns a SQLite database into pages shown in a WebBrowser control. On load it checks that the
' database file exists, reads five HTML template files into hidden text boxes, then renders every
' table as a linked card with a map image. Following a card's link raises DocumentCompleted. That
' handler strips "about:" from the URL and renders the named table's rows, sorted by RowsSel and
' AscDes, which the checkbox handlers set in pairs. Body_Txt is shared scratch space: each render
' clears it, appends markup, then wraps it in template headers and footers. Each method catches
' its own errors and passes them to AlertERROR.
Imports System.Data.SQLite
Imports System.IO
Public Class Main_Frm
    ''' <summary>
    ''' VerifyTableExist checks this path before any query runs.
    ''' </summary>
    Private ReadOnly Dir_DB As String = Application.StartupPath & "\AcData\acCoachDB.db"
    ''' <summary>
    ''' Untyped, so it is an Object; AlertERROR compares it with 1.
    ''' </summary>
    Public DebugAPP = 1
    Public FolderApp As String = Application.StartupPath & "\"
    ''' <summary>
    ''' AscDes and RowsSel are spliced straight into ReadDataBase's ORDER BY clause. The checkbox
    ''' handlers only ever assign "asc"/"desc" and "ac_lasttime"/"ac_date".
    ''' </summary>
    Dim AscDes As String = "asc"
    Dim RowsSel As String = "ac_lasttime"
    ''' <summary>
    ''' Holds the seq value from sqlite_sequence for the current table, which is printed in the
    ''' stats header.
    ''' </summary>
    Dim LapsCount As String = ""
    ''' <summary>
    ''' Base folder of per-track subfolders, each expected to hold a map.png.
    ''' </summary>
    ReadOnly PicTrackURL As String = Application.StartupPath & "\html\Tracks_data\"
    ''' <summary>
    ''' The order matters: ChargeTable wraps its output in Header_index_Txt and Footer_index_Txt, so
    ''' ChargeScript must fill them first.
    ''' </summary>
    Private Sub Main_Frm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        VerifyTableExist()
        ChargeScript()
        ChargeTable()
    End Sub
    Private Sub ChargeTable()
        Try


            ' Body_Txt is filled with AppendText, so it is cleared first or the previous page
            ' would carry over.
            Body_Txt.Text = ""
            Using sqlite_connAcData As New SQLiteConnection("Data Source=" & Dir_DB & ";Version=3;")
                sqlite_connAcData.Open()
                Dim command As String
                ' sqlite_master lists table names alphabetically, including sqlite_sequence, which
                ' the loop skips.
                command = "SELECT name FROM sqlite_master WHERE type = 'table' ORDER BY 1"
                Using sqlCommand As New SQLiteCommand(command, sqlite_connAcData), SQLResults As SQLiteDataReader = sqlCommand.ExecuteReader
                    ' Counts cards in the current row. StartTR carries the row break for the card
                    ' that completes a row.
                    Dim TdCount As Integer = 0

                    Dim StartTR As String = ""
                    Dim TrackImgName As String = ""
                    Do While SQLResults.Read

                        TrackImgName = CStr(SQLResults.Item("name"))
                        ' Table names encode a folder path with "___" standing for a backslash.
                        ' For example, "trk___gp" looks for PicTrackURL & "trk\gp\map.png".
                        TrackImgName = Replace(TrackImgName, "___", "\")
                        If SQLResults.Item("name") <> "sqlite_sequence" Then
                            TdCount += 1
                            ' Cards 1-3 get no suffix. Card 4 gets "</tr><tr>" and resets the
                            ' counter, so cards 5-8 form the next row. StartTR is cleared after
                            ' each card, so only that card carries it.
                            If TdCount = 4 Then
                                StartTR = "</tr><tr>"
                                TdCount = 0
                            End If
                            ' Without a track map, TrackImgName is emptied and the image points at
                            ' map.png directly inside the Tracks_data folder.
                            If Not File.Exists(PicTrackURL & TrackImgName & "\map.png") Then
                                TrackImgName = ""
                            End If

                            ' The href is the raw table name. Following it raises
                            ' DocumentCompleted, which takes that name back from the URL.
                            Body_Txt.AppendText("<td><div class=" & Chr(34) & "polaroid" & Chr(34) & "><img src=" & Chr(34) & PicTrackURL & TrackImgName & "\map.png" & Chr(34) & "><div class=" & Chr(34) & "container" & Chr(34) & "><p><a href=" & Chr(34) & SQLResults.Item("name") & Chr(34) & ">" & SQLResults.Item("name") & "</a></p></div></td></div>" & StartTR & vbNewLine)
                        End If
                        StartTR = ""
                    Loop
                End Using
                ' Setting DocumentText also raises DocumentCompleted for about:blank, which the
                ' handler ignores.
                Wbrows_Wb.DocumentText = Header_index_Txt.Text & vbNewLine & Body_Txt.Text & vbNewLine & Footer_index_Txt.Text

                sqlite_connAcData.Close()
            End Using
        Catch ex As Exception
            AlertERROR("ChargeTable", ex.Message)
        End Try
    End Sub
    Private Sub ReadDataBase(data_db As String)
        Try
            Body_Txt.Text = ""
            Using sqlite_connAcData As New SQLiteConnection("Data Source=" & Dir_DB & ";Version=3;")
                sqlite_connAcData.Open()
                ' The table name is quoted as an identifier, with embedded double quotes doubled.
                ' With the defaults, a table t gives: select * from "t" order by ac_lasttime asc.
                Dim command As String = "select * from """ & Replace(data_db, """", """""") & """ order by " & RowsSel & " " & AscDes & ""

                Using sqlCommand1 As New SQLiteCommand(command, sqlite_connAcData), SQLResults As SQLiteDataReader = sqlCommand1.ExecuteReader
                    ' Flipped before use, so rows 1, 3, 5 get tg-nrix and rows 2, 4 get tg-nrixe.
                    Dim row_class As String = "nrixe"
                    Dim valid_suffix As String = "y"
                    Do While SQLResults.Read
                        If row_class = "nrix" Then
                            row_class = "nrixe"
                        Else
                            row_class = "nrix"
                        End If
                        ' Only the exact text "Yes" gives "y". Anything else gives "n", producing
                        ' classes such as tg-nrixy or tg-nrixen on the validity cell.
                        If SQLResults.Item("ac_validetracks") = "Yes" Then
                            valid_suffix = "y"
                        Else
                            valid_suffix = "n"
                        End If
                        Body_Txt.AppendText("<td class=" & Chr(34) & "tg-" & row_class & Chr(34) & ">" & SQLResults.Item("ac_date") & "</td><td class=" & Chr(34) & "tg-" & row_class & Chr(34) & ">" & SQLResults.Item("ac_car") & "</td><td class=" & Chr(34) & "tg-" & row_class & Chr(34) & ">" & SQLResults.Item("ac_session") & "</td><td class=" & Chr(34) & "tg-" & row_class & Chr(34) & ">" & SQLResults.Item("ac_lasttime") & "</td><td class=" & Chr(34) & "tg-" & row_class & Chr(34) & ">" & SQLResults.Item("ac_besttime") & "</td><td class=" & Chr(34) & "tg-" & row_class & Chr(34) & ">" & SQLResults.Item("ac_ibesttime") & "</td><td class=" & Chr(34) & "tg-" & row_class & valid_suffix & Chr(34) & ">" & SQLResults.Item("ac_validetracks") & "</td></tr>" & vbNewLine)
                    Loop
                End Using

                ' sqlite_sequence keeps the last AUTOINCREMENT value per table, shown here as the
                ' lap count. The lookup uses tel_track_lbl.Text rather than data_db; both callers
                ' leave the label holding the same name.
                Dim command2 As String = "select * from sqlite_sequence WHERE name=@name"
                Using sqlCommand2 As New SQLiteCommand(command2, sqlite_connAcData)
                    sqlCommand2.Parameters.AddWithValue("@name", tel_track_lbl.Text)
                    Using SQLResults2 As SQLiteDataReader = sqlCommand2.ExecuteReader
                        ' With no matching row, LapsCount stays empty.
                        LapsCount = ""
                        Do While SQLResults2.Read
                            ' If several rows matched, the last one read would win.
                            LapsCount = SQLResults2.Item("seq")
                        Loop
                    End Using
                End Using

                ' The page is assembled as header a, track name cell, lap count cell, header b,
                ' the rows, then the footer.
                Wbrows_Wb.DocumentText = Header_stats_a_Txt.Text & "<td>" & tel_track_lbl.Text & " </td><td>Laps Count ( " & LapsCount & " )</td>" & Header_stats_b_Txt.Text & vbNewLine & Body_Txt.Text & vbNewLine & Footer_stats_Txt.Text

                sqlite_connAcData.Close()
            End Using
        Catch ex As Exception
            AlertERROR("ReadDataBase", ex.Message)
        End Try
    End Sub

    Private Sub ChargeScript()
        Try
            ' If any file fails to open, the Catch runs and none of the five text boxes are
            ' updated.
            Using header_stats_a As New StreamReader(Application.StartupPath & "\html\header_stats_a.html"), 'Header a.
                header_stats_b As New StreamReader(Application.StartupPath & "\html\header_stats_b.html"), 'Header b.
                footer_stats As New StreamReader(Application.StartupPath & "\html\footer_stats.html"), 'Footer.
                header_index As New StreamReader(Application.StartupPath & "\html\header_index.html"), 'Header_index.
                footer_index As New StreamReader(Application.StartupPath & "\html\footer_index.html") 'Footer_index.

                Header_stats_a_Txt.Text = header_stats_a.ReadToEnd
                Header_stats_b_Txt.Text = header_stats_b.ReadToEnd
                Footer_stats_Txt.Text = footer_stats.ReadToEnd

                Header_index_Txt.Text = header_index.ReadToEnd
                Footer_index_Txt.Text = footer_index.ReadToEnd

                header_stats_a.Close()
                header_stats_b.Close()
                footer_stats.Close()
                header_index.Close()
                footer_index.Close()
            End Using


        Catch ex As Exception
            AlertERROR("ChargeScript", ex.Message)
        End Try
    End Sub
    Private Sub Wbrows_Wb_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles Wbrows_Wb.DocumentCompleted
        Try


            ' For example, about:accueil becomes "accueil", and a table link becomes its table
            ' name.
            Dim UrlSite = Wbrows_Wb.Url.AbsoluteUri
            UrlSite = Replace(UrlSite, "about:", "")

            ' about:blank comes from the DocumentText assignments in ChargeTable and ReadDataBase.
            ' Skipping it keeps each render from triggering another.
            If UrlSite <> "blank" Then
                ' "accueil" returns to the table index: the sort boxes are shown and the
                ' navigation icons hidden.
                If UrlSite = "accueil" Then
                    Asc_Chk.Visible = True
                    Desc_Chk.Visible = True
                    BestTime_Chk.Visible = True
                    Date_Chk.Visible = True
                    Home_Pik.Visible = False
                    Refresh_Pik.Visible = False
                    ChargeTable()

                Else
                    Asc_Chk.Visible = False
                    Desc_Chk.Visible = False
                    BestTime_Chk.Visible = False
                    Date_Chk.Visible = False
                    Home_Pik.Visible = True
                    Refresh_Pik.Visible = True
                    ' The label stores the current table for the lap lookup and for
                    ' Refresh_Pik_Click.
                    tel_track_lbl.Text = UrlSite
                    ReadDataBase(UrlSite)
                End If
            End If
        Catch ex As Exception
            AlertERROR("Wbrows_Wb_DocumentCompleted", ex.Message)
        End Try
    End Sub
    Private Sub VerifyTableExist()
        ' End stops the process at once, so no template or table loading follows.
        If Not File.Exists(Dir_DB) Then
            MessageBox.Show("No Data Base, play and return here :)", "acCoach Statistics", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End
        End If
    End Sub
    ''' <summary>
    ''' Each checkbox pair acts like a radio pair: the clicked box's new state picks the value, and
    ''' its partner is set to the opposite. The sort boxes are visible only on the index, so the
    ''' choice applies to the next table opened.
    ''' </summary>
    Private Sub Asc_Chk_Click(sender As Object, e As EventArgs) Handles Asc_Chk.Click
        If Asc_Chk.Checked Then
            AscDes = "asc"
            Desc_Chk.Checked = False
        Else
            AscDes = "desc"
            Desc_Chk.Checked = True
        End If
    End Sub

    Private Sub Desc_Chk_Click(sender As Object, e As EventArgs) Handles Desc_Chk.Click
        If Desc_Chk.Checked Then
            AscDes = "desc"
            Asc_Chk.Checked = False
        Else
            AscDes = "asc"
            Asc_Chk.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Unchecking BestTime_Chk switches sorting to ac_date and checks Date_Chk, and Date_Chk_Click
    ''' mirrors this.
    ''' </summary>
    Private Sub BestTime_Chk_Click(sender As Object, e As EventArgs) Handles BestTime_Chk.Click
        If BestTime_Chk.Checked Then
            RowsSel = "ac_lasttime"
            Date_Chk.Checked = False
        Else
            RowsSel = "ac_date"
            Date_Chk.Checked = True
        End If
    End Sub

    Private Sub Date_Chk_Click(sender As Object, e As EventArgs) Handles Date_Chk.Click
        If Date_Chk.Checked Then
            RowsSel = "ac_date"
            BestTime_Chk.Checked = False
        Else
            RowsSel = "ac_lasttime"
            BestTime_Chk.Checked = True
        End If
    End Sub

    Private Sub Home_Pik_MouseEnter(sender As Object, e As EventArgs) Handles Home_Pik.MouseEnter
        ' Hover swaps between the _1 and _2 variants of each icon resource.
        GetImageInMaRessources("home_2", Home_Pik)
    End Sub

    Private Sub Home_Pik_MouseLeave(sender As Object, e As EventArgs) Handles Home_Pik.MouseLeave
        GetImageInMaRessources("home_1", Home_Pik)
    End Sub

    Private Sub Refresh_Pik_MouseEnter(sender As Object, e As EventArgs) Handles Refresh_Pik.MouseEnter
        GetImageInMaRessources("refreshimg_2", Refresh_Pik)
    End Sub

    Private Sub Refresh_Pik_MouseLeave(sender As Object, e As EventArgs) Handles Refresh_Pik.MouseLeave
        GetImageInMaRessources("refreshimg_1", Refresh_Pik)
    End Sub
    ' Html ressources images and icon.
    Public Function GetImageInMaRessources(imgName As String, picActive As Object) As Image
        Dim imgPic As Image = Nothing

        Try
            ' picActive is an Object, so .Image is resolved at run time. Any failure is swallowed,
            ' and the function then returns whatever imgPic held, possibly Nothing.
            imgPic = My.Resources.ResourceManager.GetObject(imgName, My.Resources.Culture)
            picActive.Image = imgPic
        Catch ex As Exception
        End Try

        Return imgPic
    End Function
    ''' <summary>
    ''' Mirrors the "accueil" branch of the DocumentCompleted handler.
    ''' </summary>
    Private Sub Home_Pik_Click(sender As Object, e As EventArgs) Handles Home_Pik.Click
        Asc_Chk.Visible = True
        Desc_Chk.Visible = True
        BestTime_Chk.Visible = True
        Date_Chk.Visible = True
        Home_Pik.Visible = False
        Refresh_Pik.Visible = False
        ChargeTable()
    End Sub

    Private Sub Refresh_Pik_Click(sender As Object, e As EventArgs) Handles Refresh_Pik.Click
        ' Re-queries the shown table with the unchanged sort settings, since the sort boxes are
        ' hidden in the table view.
        ReadDataBase(tel_track_lbl.Text)
    End Sub
    ''' <summary>
    ''' Appends to errorFile.log, created if absent, and returns sectionERROR unchanged. The message box
    ''' only shows when DebugAPP is 1.
    ''' </summary>
    Public Function AlertERROR(sectionERROR As String, NotifERROR As String) As String
        'Debug constante.
        Dim tDebug As String = "Error! The program will continue: " & sectionERROR
        'File_Write sub rutine.
        Dim LogFile As StreamWriter
        'Write Log file.
        LogFile = File.AppendText(FolderApp & "\errorFile.log")
        ' Each entry is framed by dashed lines and records the local time, the section name and
        ' the message.
        LogFile.Write("----------------------------------------------------------------------------------")
        LogFile.WriteLine()
        LogFile.Write("Date: [ " & Date.Now() & " ] | acCoachS - Main_Frm")
        LogFile.WriteLine()
        LogFile.Write("Error section [ " & sectionERROR & " ]")
        LogFile.WriteLine()
        LogFile.Write("Error message:" & vbNewLine & NotifERROR)
        LogFile.WriteLine()
        LogFile.Write("----------------------------------------------------------------------------------")
        LogFile.WriteLine()
        LogFile.Close()
        'End File_Write sub routine.

        'Show Debug message.
        If DebugAPP = 1 Then
            'Max Value = 254 Char.
            MessageBox.Show(tDebug, "acCoach", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' Callers ignore the return value.
        Return sectionERROR
    End Function
End Class
