''' <summary>The check of the reminders, CDlgUpozorTerminy.ZjistiAktivniTerminy.</summary>
Public Class KontrolaTests
    ''' <summary>User 1 with vehicle 1 (Octavia) and vehicle 2 (Superb, extended norms).</summary>
    Private Const AUTA As String =
        "INSERT INTO Users (UserId, Name) VALUES (1, 'jan');" &
        "INSERT INTO Objects VALUES (1, 'Octavia', '', 0, 0, 0), (2, 'Superb', '', 0, 0, 0);" &
        "INSERT INTO Auta VALUES (1, 0), (2, 1);" &
        "INSERT INTO UsersAuta VALUES (1, 1, 1), (1, 2, 1);"

    Private Shared Function Aktivni(ByVal fo_databaze As PracCest.CDatabaze) As Integer()
        Return Enumerable.Range(1, 3).Select(Function(fn_id) Hodnota(fo_databaze, "SELECT Aktivni FROM Upozorneni WHERE UpozorneniId=" & fn_id)).ToArray()
    End Function

    ''' <summary>The database made with fs_data, after the daily check through a dialog.</summary>
    Private Shared Function PoKontrole(ByVal fs_data As String) As PracCest.CDatabaze
        Nastaveni()
        NovaDatabaze(AUTA & fs_data)
        Dim lo_databaze As PracCest.CDatabaze = Otevri()
        Using lo_dialog As CDlgUpozorTerminy = Dialog(lo_databaze, "1")
            lo_dialog.ZjistiAktivniTerminy(False)
        End Using
        Return lo_databaze
    End Function

    <Fact>
    Public Sub Check_MarksDateAndKmReminders()
        Dim lo_databaze As PracCest.CDatabaze = PoKontrole(
            "INSERT INTO Upozorneni (UpozorneniId, ObjectId, Typ, Datum, Km, Aktivni) VALUES (1, 1, 1, '2020-01-01', NULL, 0), (2, 1, 1, '2999-01-01', NULL, 1), (3, 1, 2, '2020-01-01', 100, 0), (4, 2, 2, '2020-01-01', 100, 1);" &
            "INSERT INTO Jizdy VALUES (1, '2020-02-01 08:00:00', 150, NULL);")
        Assert.Equal(New Integer() {1, 0, 1}, Aktivni(lo_databaze))
        ' Vehicle 2 has no rides.
        Assert.Equal(0, Hodnota(lo_databaze, "SELECT Aktivni FROM Upozorneni WHERE UpozorneniId=4"))
        Assert.Equal(0, Hodnota(lo_databaze, "SELECT COUNT(*) FROM Upozorneni WHERE Testovano IS NULL"))
    End Sub

    ''' <summary>
    ''' Octavia drove 500 km before the reminders' date and 100 km since, 30 more in Distance2.
    ''' Superb, with extended norms, drove 60 km since with no Distance2, and 41 km in Distance2 alone.
    ''' </summary>
    <Fact>
    Public Sub KmReminders_FireOnlyOverTheLimit_ExtendedNormsAddDistance2()
        Dim lo_databaze As PracCest.CDatabaze = PoKontrole(
            "INSERT INTO Upozorneni (UpozorneniId, ObjectId, Typ, Datum, Km) VALUES (1, 1, 2, '2026-06-01', 100), (2, 1, 2, '2026-06-01', 99), (3, 2, 2, '2026-06-01', 100);" &
            "INSERT INTO Jizdy VALUES (1, '2026-05-01 08:00:00', 500, NULL), (1, '2026-06-02 08:00:00', 60, NULL), (1, '2026-06-03 08:00:00', 40, 30)," &
            " (2, '2026-06-02 08:00:00', 60, NULL), (2, '2026-06-03 08:00:00', NULL, 41);")
        Assert.Equal(New Integer() {0, 1, 1}, Aktivni(lo_databaze))
    End Sub

    ''' <summary>Reminder 1 was tested today, reminder 2 yesterday; both are due but marked inactive.</summary>
    <Fact>
    Public Sub DailyCheckSkipsRemindersTestedToday_CheckNowTestsAllAndReloads()
        Nastaveni()
        NovaDatabaze(AUTA &
            "INSERT INTO Upozorneni (UpozorneniId, ObjectId, Typ, Datum, Aktivni, Testovano, Ikona) VALUES" &
            " (1, 1, 1, '2020-01-01', 0, datetime('now', 'localtime'), 1), (2, 1, 1, '2020-01-01', 0, datetime('now', 'localtime', '-1 day'), 1), (3, 1, 1, '2999-01-01', 0, NULL, 1);")
        Dim lo_databaze As PracCest.CDatabaze = Otevri()
        Using lo_dialog As CDlgUpozorTerminy = Dialog(lo_databaze, "1")
            lo_dialog.ZjistiAktivniTerminy(False)
            lo_dialog.NactiAktivniTerminy()
            Assert.Equal(New Integer() {0, 1, 0}, Aktivni(lo_databaze))
            Assert.Equal(1, lo_dialog.grdAuto.Rows.Count)
            lo_dialog.Show()
            lo_dialog.cmdKontrola.PerformClick()
            Assert.Equal(New Integer() {1, 1, 0}, Aktivni(lo_databaze))
            Assert.Equal(2, lo_dialog.grdAuto.Rows.Count)
        End Using
    End Sub
End Class
