Imports System.Drawing

''' <summary>The reminder dialog: the list, removing a reminder, printing.</summary>
Public Class DialogTests
    ''' <summary>
    ''' User 1 sees Octavia (full right), Fabia (disabled) and Avia (limited right), not Superb. Each
    ''' vehicle has a reminder due; Octavia also one by kilometres.
    ''' </summary>
    Private Const DATA As String =
        "INSERT INTO Users (UserId, Name) VALUES (1, 'jan');" &
        "INSERT INTO Objects VALUES (1, 'Octavia', '1A2', 1, 2, 0), (2, 'Fabia', '', 0, 0, 1), (3, 'Superb', '', 0, 0, 0), (4, 'Avia', '', 7, -5, NULL);" &
        "INSERT INTO Auta VALUES (1, 0), (2, 0), (3, 0), (4, 0);" &
        "INSERT INTO UsersAuta VALUES (1, 1, 1), (1, 2, 1), (1, 4, 0);" &
        "INSERT INTO Upozorneni (UpozorneniId, ObjectId, Typ, Datum, Km, Ikona, Popis) VALUES" &
        " (1, 1, 1, '2026-01-05', NULL, 3, 'STK'), (2, 1, 2, '2026-06-01', 100, 16, 'Olej'), (3, 2, 1, '2026-01-05', NULL, 1, 'Vypnute')," &
        " (4, 3, 1, '2026-01-05', NULL, 1, 'Cizi'), (5, 4, 1, '2026-02-01', NULL, 1, 'Pojisteni');" &
        "INSERT INTO Jizdy VALUES (1, '2026-06-02 08:00:00', 1234.4, NULL);"

    ''' <summary>The dialog after the check and the load, shown.</summary>
    Private Shared Function Zobrazeny(ByVal fo_databaze As PracCest.CDatabaze, ByVal fs_prava As String) As CDlgUpozorTerminy
        Nastaveni()
        Dim lo_dialog As CDlgUpozorTerminy = Dialog(fo_databaze, fs_prava)
        ' The check runs before the load because the load lists reminders by the Aktivni flags
        ' that the check writes. KontrolaTests shows this: a due reminder marked inactive appears
        ' only after a check.
        lo_dialog.ZjistiAktivniTerminy(False)
        lo_dialog.NactiAktivniTerminy()
        lo_dialog.Show()
        ' Show only queues the form's window messages. DoEvents handles them before the caller
        ' reads the controls.
        Application.DoEvents()
        Return lo_dialog
    End Function

    ''' <summary>
    ''' Builds the expected header from the same Now and the same "d/M/yyyy" format as the dialog.
    ''' Only the count of expired reminders differs between calls.
    ''' </summary>
    Private Shared Function Dnes(ByVal fn_pocet As Integer) As String
        Return "K dnešnímu dni " & Now.ToString("d/M/yyyy") & " vypršel termín " & fn_pocet & " upozornění:"
    End Function

    <Fact>
    Public Sub List_ShowsTheActiveRemindersOfTheUsersVehicles()
        NovaDatabaze(DATA)
        Using lo_dialog As CDlgUpozorTerminy = Zobrazeny(Otevri(), "1")
            ' Superb is not in UsersAuta for user 1, so its reminder is not listed. Fabia's
            ' reminder is also absent, so only Avia's and Octavia's remain, Avia first. The
            ' kilometre row fires because the ride of 2026-06-02 drove 1234.4 km after the
            ' reminder's date of 2026-06-01, over the limit of 100.
            Dim lo_radky = lo_dialog.tblUpozor.Rows.Cast(Of DataRow)().Select(Function(fo_radek) fo_radek("ObjectName") & "|" & fo_radek("Ikona") & "|" & fo_radek("Popis") & "|" & fo_radek("Termin")).ToList()
            Assert.Equal(New String() {
                "Avia|1|Pojisteni|vypršel dne " & New Date(2026, 2, 1).ToString("d/M/yyyy"),
                "Octavia 1A2|3|STK|vypršel dne " & New Date(2026, 1, 5).ToString("d/M/yyyy"),
                "Octavia 1A2|16|Olej|ode dne " & New Date(2026, 6, 1).ToString("d/M/yyyy") & " již bylo ujeto " & 1234.4.ToString("N0") & " km (limit 100)"}, lo_radky)
            ' The grid shows one row for each of the three rows of tblUpozor.
            Assert.Equal(3, lo_dialog.grdAuto.Rows.Count)
            Assert.Equal(Dnes(3), lo_dialog.lblPopis.Text)
            ' Only the start is compared, because the rest of the label changes from run to run.
            Assert.StartsWith("Poslední kontrola byla provedena: " & Now.ToString("d/M/yyyy"), lo_dialog.lblKontrola.Text)
            ' Painting draws each row's icons from both image lists.
            Using lo_obrazek As New Bitmap(lo_dialog.grdAuto.Width, lo_dialog.grdAuto.Height)
                ' The bitmap is thrown away. The paint just has to run through every row without
                ' an exception.
                lo_dialog.grdAuto.DrawToBitmap(lo_obrazek, New Rectangle(Point.Empty, lo_obrazek.Size))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Remove_DeletesTheReminderOnlyWhenConfirmed()
        NovaDatabaze(DATA)
        Dim lo_databaze As PracCest.CDatabaze = Otevri()
        Using lo_dialog As CDlgUpozorTerminy = Zobrazeny(lo_databaze, "1"), lo_hlidac As New Hlidac()
            ' With nothing selected the remove button is disabled. Selecting a row enables it.
            lo_dialog.grdAuto.ClearSelection()
            Assert.False(lo_dialog.cmdSmazat.Enabled)
            ' Row 1 is Octavia's STK reminder, UpozorneniId 1, by the order that the list test
            ' checks.
            lo_dialog.grdAuto.Rows(1).Selected = True
            Assert.True(lo_dialog.cmdSmazat.Enabled)
            ' The answer is queued before the click because the confirmation box opens during
            ' PerformClick.
            lo_hlidac.Odpovedi.Enqueue(DialogResult.No)
            lo_dialog.cmdSmazat.PerformClick()
            ' Answering No leaves both the database row and the grid unchanged.
            Assert.Equal(1, Hodnota(lo_databaze, "SELECT COUNT(*) FROM Upozorneni WHERE UpozorneniId=1"))
            Assert.Equal(3, lo_dialog.grdAuto.Rows.Count)
            lo_hlidac.Odpovedi.Enqueue(DialogResult.Yes)
            lo_dialog.cmdSmazat.PerformClick()
            Assert.Equal(0, Hodnota(lo_databaze, "SELECT COUNT(*) FROM Upozorneni WHERE UpozorneniId=1"))
            Assert.Equal(2, lo_dialog.grdAuto.Rows.Count)
            Assert.Equal(Dnes(2), lo_dialog.lblPopis.Text)
            ' Each of the two clicks asked once, and the question names the vehicle by its full
            ' name.
            Assert.Equal(2, lo_hlidac.Zpravy.Count)
            Assert.Contains("Opravdu si přejete odebrat z vozidla ""Octavia 1A2"" upozornění ""STK""?", lo_hlidac.Zpravy(0))
        End Using
    End Sub

    ''' <summary>Without the right to configure vehicles, and for a vehicle with a limited right.</summary>
    <Fact>
    Public Sub Remove_RefusesWithoutTheRights()
        NovaDatabaze(DATA)
        Dim lo_databaze As PracCest.CDatabaze = Otevri()
        ' With rights "0", the first flag is not "1", so the general right -1 is refused. Row 1 is
        ' Octavia, to which the user has full right.
        Odmitne(lo_databaze, "0", 1, "Nebylo Vám přiděleno právo konfigurovat vozidla.")
        ' With rights "1", row 0 is Avia, whose UsersAuta right is 0. Its name has no second part,
        ' so it appears as plain "Avia".
        Odmitne(lo_databaze, "1", 0, "K vozidlu ""Avia"" Vám bylo přiděleno pouze omezené právo.")
    End Sub

    Private Shared Sub Odmitne(ByVal fo_databaze As PracCest.CDatabaze, ByVal fs_prava As String, ByVal fn_radek As Integer, ByVal fs_zprava As String)
        Using lo_dialog As CDlgUpozorTerminy = Zobrazeny(fo_databaze, fs_prava), lo_hlidac As New Hlidac()
            lo_dialog.grdAuto.Rows(fn_radek).Selected = True
            lo_dialog.cmdSmazat.PerformClick()
            ' Exactly one message appears in each case, so no confirmation is asked after a
            ' refusal.
            Assert.Equal(New String() {fs_zprava}, lo_hlidac.Zpravy)
            Assert.Equal(3, lo_dialog.grdAuto.Rows.Count)
        End Using
        ' All five reminders in the table remain after both refusals, including those the dialog
        ' never listed.
        Assert.Equal(5, Hodnota(fo_databaze, "SELECT COUNT(*) FROM Upozorneni"))
    End Sub

    <Fact>
    Public Sub Print_HandsTheListToThePrinter()
        NovaDatabaze(DATA)
        Dim ls_soubor As String = Path.Combine(Path.GetTempPath(), "Upozornění na termíny.txt")
        ' The file is deleted first so that a file left by an earlier run cannot satisfy the read
        ' below.
        File.Delete(ls_soubor)
        Using lo_dialog As CDlgUpozorTerminy = Zobrazeny(Otevri(), "1")
            lo_dialog.cmdTisk.PerformClick()
            Dim ls_dokument As String = File.ReadAllText(ls_soubor)
            Assert.Contains("[[~B+06~Upozornění na termíny]]", ls_dokument)
            Assert.Contains("[[~B+02ALC~" & Dnes(3) & "]]", ls_dokument)
            For Each lo_radek As DataRow In lo_dialog.tblUpozor.Rows
                ' Each table row prints as four cells: vehicle, description, due text, and an
                ' empty last one.
                Assert.Contains("[[" & CStr(lo_radek("ObjectName")) & "][" & CStr(lo_radek("Popis")) & "][" & CStr(lo_radek("Termin")) & "][]]", ls_dokument)
            Next
            ' The loop above would pass with an empty table. This line requires Octavia's STK row
            ' to be printed.
            Assert.Contains("[[Octavia 1A2][STK][vypršel dne ", ls_dokument)
        End Using
    End Sub
End Class
