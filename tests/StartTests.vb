''' <summary>The start: the licence check in Sub Main, then the sign-in and the silent start past it.</summary>
Public Class StartTests
    ''' <summary>User jan (password tajne) with vehicle Octavia: one reminder due, two not yet.</summary>
    Private Const DATA As String =
        "INSERT INTO Employees VALUES (1, 'Jan Novak');" &
        "INSERT INTO Users (UserId, EmployeeId, Name, Password, Rights, Rights3) VALUES (1, 1, 'jan', 'tajne', '1', '1');" &
        "INSERT INTO Objects VALUES (1, 'Octavia', '', 0, 0, 0);" &
        "INSERT INTO Auta VALUES (1, 0);" &
        "INSERT INTO UsersAuta VALUES (1, 1, 1);" &
        "INSERT INTO Upozorneni (UpozorneniId, ObjectId, Typ, Datum, Ikona, Popis) VALUES (1, 1, 1, '2020-01-01', 1, 'STK'), (2, 1, 1, '2999-01-01', 2, 'Pojisteni');" &
        "INSERT INTO Upozorneni (UpozorneniId, ObjectId, Typ, Datum, Km, Ikona, Popis) VALUES (3, 1, 2, '2020-01-01', 100, 3, 'Olej');"

    ''' <summary>
    ''' Sign-in arguments naming the Terminy connection from the settings file and user 1 of DATA
    ''' with its correct password, so the start can sign in without the settings' own user.
    ''' </summary>
    Private Shared ReadOnly PRIHLASENI As String() = {"/CONNECT=Terminy", "/USER=jan", "/PASSWORD=tajne"}

    ''' <summary>The start past the licence check, joined as Sub Main joins it.</summary>
    Private Shared Sub Spust(ByVal fa_parametry As String())
        ' Each start gets a new configuration object, as Sub Main would give it after the licence
        ' check, so the settings just written by Nastaveni are the ones the start reads.
        Global.Terminy.Terminy.Konfigurace = New PracCest.CKonfigurace(1)
        Global.Terminy.Terminy.Spust(fa_parametry)
    End Sub

    <Fact>
    Public Sub Main_StopsAtTheLicenceCheck()
        ' These settings and this database would let the start sign in, so the single message and
        ' the missing dialog show that the licence check stopped Main first.
        Nastaveni("UpozorDatabaze=Terminy", "UpozorUser=jan", "UpozorHeslo=tajne")
        NovaDatabaze(DATA)
        Using lo_hlidac As New Hlidac()
            Global.Terminy.Terminy.Main(PRIHLASENI)
            Assert.Equal(1, lo_hlidac.Zpravy.Count)
            Assert.Contains("Licence nebyla nalezena", lo_hlidac.Zpravy(0))
            Assert.False(lo_hlidac.DialogOtevren)
        End Using
    End Sub

    ''' <summary>With Fleetware the settings' connection and user stand in for the arguments.</summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub SignIn_OpensTheDialogWithTheActiveReminders(ByVal fl_fleetware As Boolean)
        ' With Fleetware the settings name the connection and user, and the start gets no
        ' arguments. Without it UpozorDatabaze is blank, so PRIHLASENI must supply them.
        If fl_fleetware Then
            Nastaveni("Fleetware=1", "UpozorDatabaze=Terminy", "UpozorUser=jan", "UpozorHeslo=tajne")
        Else
            Nastaveni("Fleetware=0", "UpozorDatabaze=")
        End If
        NovaDatabaze(DATA)
        Dim lo_popisy As New List(Of String)
        Using lo_hlidac As New Hlidac()
            ' Runs on the watcher's timer while the dialog is modal. It copies each Popis in
            ' tblUpozor before the watcher closes the dialog.
            lo_hlidac.NaDialog = Sub(fo_dialog) lo_popisy.AddRange(fo_dialog.tblUpozor.Rows.Cast(Of DataRow)().Select(Function(fo_radek) CStr(fo_radek("Popis"))))
            Spust(If(fl_fleetware, New String() {}, PRIHLASENI))
            Assert.Empty(lo_hlidac.Zpravy)
            Assert.True(lo_hlidac.DialogOtevren)
        End Using
        ' Only STK: reminder 1 is dated 2020-01-01 and so is due. Reminder 2 is dated 2999 and
        ' reminder 3 is counted by kilometres, so neither is due yet.
        Assert.Equal(New String() {"STK"}, lo_popisy)
        Assert.True(Global.Terminy.Terminy.Databaze.LogUser.MaPravo(-1))
        ' Fleetware replaces the rides source and the date-time format that the start sets without
        ' it.
        Assert.Equal(If(fl_fleetware, "uv_Rides_neJizdy", "Jizdy"), PracCest.PracCest.SourceJizdy)
        Assert.Equal(If(fl_fleetware, "d/M/yyyy H:mm:ss", "d/M/yyyy H:mm"), PracCest.PracCest.DatumCasFormat)
    End Sub

    <Fact>
    Public Sub SignIn_RefusalsSayWhyAndOpenNoDialog()
        ' The dates come from today, so user pozdeji is always not yet valid and drive is already
        ' expired. The expected text prints them as d/M/yyyy.
        Dim ld_zitra As Date = Date.Today.AddDays(1)
        Dim ld_vcera As Date = Date.Today.AddDays(-1)
        NovaDatabaze(DATA &
            "INSERT INTO Users (UserId, Name, ValidFrom) VALUES (2, 'pozdeji', '" & ld_zitra.ToString("yyyy-MM-dd") & "');" &
            "INSERT INTO Users (UserId, Name, ValidTo) VALUES (3, 'drive', '" & ld_vcera.ToString("yyyy-MM-dd") & "');")
        ' Refusals in turn: no connection at all, a name absent from the settings, a connection
        ' whose file was never made, an unknown user, and a wrong password.
        Odmitne(New String() {}, "Není nastaveno připojení k databázi")
        Odmitne(New String() {"/CONNECT=Nic"}, "Neznámý název databáze ""Nic"".")
        Odmitne(New String() {"/CONNECT=Chybi"}, "Nezdařilo se připojení k databázi ""Chybi"".")
        Odmitne(New String() {"/CONNECT=Terminy", "/USER=nikdo"}, "Neznámé jméno uživatele.")
        Odmitne(New String() {"/CONNECT=Terminy", "/USER=jan", "/PASSWORD=spatne"}, "Neplatné heslo.")
        Odmitne(New String() {"/CONNECT=Terminy", "/USER=pozdeji"}, "Uživatel má povoleno přihlášení až od " & ld_zitra.ToString("d/M/yyyy"))
        Odmitne(New String() {"/CONNECT=Terminy", "/USER=drive"}, "Uživatel má povoleno přihlášení pouze do " & ld_vcera.ToString("d/M/yyyy"))
        ' A user_version of 0 makes the schema look older than the program expects.
        NovaDatabaze(DATA & "PRAGMA user_version = 0;")
        Odmitne(PRIHLASENI, "Databáze ""Terminy"" vyžaduje aktualizaci.")
        ' A ValidFrom that is not a date makes the validity check throw, so the message is the
        ' general sign-in error rather than a refusal.
        NovaDatabaze(DATA & "UPDATE Users SET ValidFrom='zitra' WHERE UserId=1;")
        Odmitne(PRIHLASENI, "Při ověřování přihlášení uživatele došlo k chybě:")
    End Sub

    Private Shared Sub Odmitne(ByVal fa_parametry As String(), ByVal fs_duvod As String)
        ' A blank UpozorDatabaze means only the arguments choose the connection. Chybi points to
        ' chybi.db, which no test creates.
        Nastaveni("UpozorDatabaze=", "[Databaze]", "Chybi=chybi.db")
        Using lo_hlidac As New Hlidac()
            Spust(fa_parametry)
            ' fs_duvod is the failure message, so a failing assertion names the refusal case.
            Assert.False(lo_hlidac.DialogOtevren, fs_duvod)
            Assert.Equal(1, lo_hlidac.Zpravy.Count)
            Assert.Contains(fs_duvod, lo_hlidac.Zpravy(0))
        End Using
    End Sub

    <Fact>
    Public Sub SilentStart_WithNoReminderDue_ChecksAndEndsWithoutDialog()
        Nastaveni("UpozorAuto=1", "UpozorDatabaze=Terminy", "UpozorUser=jan", "UpozorHeslo=tajne")
        ' With reminder 1 deleted, no reminder is due.
        NovaDatabaze(DATA & "DELETE FROM Upozorneni WHERE UpozorneniId=1;")
        Using lo_hlidac As New Hlidac()
            Spust(New String() {"/SILENT"})
            Assert.Empty(lo_hlidac.Zpravy)
            Assert.False(lo_hlidac.DialogOtevren)
        End Using
        ' After the silent check, every reminder row has Testovano set, including rows that were
        ' not due.
        Assert.Equal(0, Hodnota(Otevri(), "SELECT COUNT(*) FROM Upozorneni WHERE Testovano IS NULL"))
    End Sub

    ''' <summary>A click on the balloon opens the dialog; a refusal shows as an error balloon.</summary>
    <Fact>
    Public Sub SilentStart_ShowsBalloons_AClickOpensTheDialog()
        Nastaveni("UpozorAuto=1", "UpozorDatabaze=Terminy", "UpozorUser=jan", "UpozorHeslo=tajne")
        NovaDatabaze(DATA)
        Using lo_hlidac As New Hlidac()
            Spust(New String() {"/SILENT"})
            ' One Info balloon. The watcher clicks it, and that click is what opens the dialog
            ' asserted next.
            Assert.Equal(New String() {"Info: Vypršel termín některých upozornění!" & Environment.NewLine & Environment.NewLine & "Klikněte zde..."}, lo_hlidac.Balony)
            Assert.True(lo_hlidac.DialogOtevren)
        End Using
        Using lo_hlidac As New Hlidac()
            ' In a silent start a refusal appears as an Error balloon, not a message box.
            Spust(New String() {"/SILENT", "/CONNECT=Terminy", "/USER=nikdo"})
            Assert.Empty(lo_hlidac.Zpravy)
            Assert.Single(lo_hlidac.Balony)
            Assert.StartsWith("Error: ", lo_hlidac.Balony(0))
            Assert.Contains("Neznámé jméno uživatele.", lo_hlidac.Balony(0))
            Assert.False(lo_hlidac.DialogOtevren)
        End Using
    End Sub

    <Fact>
    Public Sub SilentStart_WithUpozorAutoOff_EndsAtOnce()
        Nastaveni("UpozorAuto=0", "UpozorDatabaze=Terminy", "UpozorUser=jan", "UpozorHeslo=tajne")
        NovaDatabaze(DATA)
        ' Cleared first, so the Null assertion afterwards proves this start opened no database.
        Global.Terminy.Terminy.Databaze = Nothing
        Using lo_hlidac As New Hlidac()
            Spust(New String() {"/SILENT"})
            Assert.Empty(lo_hlidac.Zpravy)
        End Using
        Assert.Null(Global.Terminy.Terminy.Databaze)
    End Sub
End Class
