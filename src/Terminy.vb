Imports KrobNET
Imports System.IO
Imports KrobLNG


''' <summary>
''' Start-up of the reminder module: Main checks the language file and licence, then Spust reads
''' settings and arguments, signs the user in against the Users table and hands the database to the
''' dialog.
''' </summary>
Module Terminy
    Public Konfigurace As PracCest.CKonfigurace
    ''' <summary>
    ''' Set in Spust only after the connection has been found and created. Passed on to the dialog
    ''' through NastavDatabazi.
    ''' </summary>
    Public Databaze As PracCest.CDatabaze
    ''' <summary>
    ''' Created before the arguments are parsed, because /SILENT sets its Silent flag and every
    ''' error message goes through its ZobrazHlasku.
    ''' </summary>
    Private mo_form As CDlgUpozorTerminy

    Sub Main(ByVal fc_parametry() As String)
        My.User.InitializeWithWindowsUser()

        ' Čtení souboru s textovými hláškami
        Dim fo_ex As Exception
        ' A failure to read the language file is only reported and does not stop start-up.
        fo_ex = Lang.LoadLngFile()
        If (fo_ex IsNot Nothing) Then PracCest.PracCest.ShowException("Error reading language file:", fo_ex)

        Konfigurace = New PracCest.CKonfigurace(1)
        ' A failed licence check ends the program without calling Spust.
        If (Not Konfigurace.LoadLicence(True)) Then
            Exit Sub
        End If
        Spust(fc_parametry)
    End Sub

    ''' <summary>The start past the licence check: settings, sign-in, then the reminders.</summary>
    Sub Spust(ByVal fc_parametry() As String)
        Dim fs_aplikace As String = ""
        Dim fs_connect As String = ""
        Dim fs_heslo As String = ""
        Dim fs_user As String = ""

        If (Not Konfigurace.LoadConfig(False, False)) Then Exit Sub

        Konfigurace.LoadRegistry()
        If (Konfigurace.VisualStyles) Then Application.EnableVisualStyles()
        ' Seconds can be edited only in Fleetware mode, which matches the time formats with
        ' seconds set below.
        CasTextBox.EditovatVteriny = Konfigurace.Fleetware

        PracCest.PracCest.DatumFormat = "d/M/yyyy"
        If (Konfigurace.Fleetware) Then
            PracCest.PracCest.DatumCasFormat = "d/M/yyyy H:mm:ss"
            PracCest.PracCest.CasFormat = "H:mm:ss"
            PracCest.PracCest.SourceFleetware = True
            PracCest.PracCest.SourceJizdy = "uv_Rides_neJizdy"
        Else
            PracCest.PracCest.DatumCasFormat = "d/M/yyyy H:mm"
            PracCest.PracCest.CasFormat = "H:mm"
            PracCest.PracCest.SourceFleetware = False
            PracCest.PracCest.SourceJizdy = "Jizdy"
        End If

        mo_form = New CDlgUpozorTerminy()
        mo_form.Silent = False
        ' The switch prefixes must match exactly, including case. For example, "/USER=novak" gives
        ' fs_user "novak". A repeated switch keeps its last value, and any argument that is not a
        ' switch goes to fs_aplikace.
        For Each s As String In fc_parametry
            If (s.StartsWith("/CONNECT=")) Then
                fs_connect = s.Remove(0, "/CONNECT=".Length)
            ElseIf (s.StartsWith("/USER=")) Then
                fs_user = s.Remove(0, "/USER=".Length)
            ElseIf (s.StartsWith("/PASSWORD=")) Then
                fs_heslo = s.Remove(0, "/PASSWORD=".Length)
            ElseIf (s = "/SILENT") Then
                mo_form.Silent = True
            Else
                fs_aplikace = s
            End If
        Next
        ' A silent start without /CONNECT runs only if automatic reminders are enabled in the
        ' configuration. Otherwise it ends without any message.
        If (mo_form.Silent And fs_connect = "") Then
            If (Not Konfigurace.UpozorAuto) Then Exit Sub
        End If
        ' Without /CONNECT, the connection name, user and password all come from the
        ' configuration. Any /USER or /PASSWORD given on its own is overwritten.
        If (fs_connect = "") Then
            fs_connect = Konfigurace.UpozorDatabaze
            fs_user = Konfigurace.UpozorUser
            fs_heslo = Konfigurace.UpozorHeslo
        End If

        If (fs_connect = "") Then
            mo_form.ZobrazHlasku(Lang.Text(5466, "Není nastaveno připojení k databázi pro modul upozorňující na termíny."), False)
            Exit Sub
        End If

        Dim lo_info As PracCest.CDBConnectionInfo
        ' The name is looked up among the configured connections. An unknown name is reported and
        ' the program ends.
        lo_info = Konfigurace.FindDBConnectionByName(fs_connect)
        If (lo_info Is Nothing) Then
            mo_form.ZobrazHlasku(Lang.Text(5467, "Neznámý název databáze """) & fs_connect & """.", False)
            Exit Sub
        End If

        Databaze = lo_info.CreateDatabase(True, True)
        If (Databaze Is Nothing) Then
            mo_form.ZobrazHlasku(Lang.Text(5468, "Nezdařilo se připojení k databázi """) & fs_connect & """.", False)
            Exit Sub
        End If

        ' The upgrade is not done here. The user is only told to connect from the main
        ' applications.
        If (Databaze.DBUpgradeRequired) Then
            mo_form.ZobrazHlasku(Lang.Text(5241, "Databáze """) & fs_connect & Lang.Text(5469, 
                    """ vyžaduje aktualizaci.") & System.Environment.NewLine & Lang.Text(5470, 
                    "Ta proběhne poté, co se k databázi připojíte z aplikací AUTOPLAN."), False)
            Exit Sub
        End If

        ' lb_ok carries the sign-in result through the checks below. Each check runs only while
        ' the earlier ones passed, so only the first failure is shown.
        Dim lb_ok As Boolean = True
        Dim li_user As Integer = 0
        Dim lo_reader As IDataReader
        Dim ls_prava3 As String
        Try
            Databaze.Open()
            'Kontrola přihlášení uživatele
            lo_reader = Databaze.CreateReader("SELECT * FROM Users WHERE Name='" & Replace(fs_user, "'", "''") & "'", -1)
            Try
                If (Not lo_reader.Read) Then
                    mo_form.ZobrazHlasku(Lang.Text(5471, 
                        "Nebylo možné přihlásit uživatele """) & fs_user & """." & _
                        System.Environment.NewLine & _
                        System.Environment.NewLine & _
                        Lang.Text(1664, "Neznámé jméno uživatele."), False)
                    lb_ok = False
                Else
                    li_user = Databaze.DataInt(lo_reader, "UserId")
                End If

                If (lb_ok) Then
                    ' The typed password must equal the stored Password value exactly.
                    If (fs_heslo <> Databaze.DataString(lo_reader, "Password")) Then
                        mo_form.ZobrazHlasku(Lang.Text(5471, 
                            "Nebylo možné přihlásit uživatele """) & fs_user & """." & _
                            System.Environment.NewLine & _
                            System.Environment.NewLine & _
                            Lang.Text(5472, "Neplatné heslo."), False)
                        lb_ok = False
                    End If
                End If

                If (lb_ok) Then
                    If (Not Databaze.IsNull(lo_reader, "ValidFrom")) Then
                        ' DateDiff counts days from ValidFrom to today's date without its time
                        ' part. A negative result means ValidFrom is still ahead. For example,
                        ' ValidFrom on the 10th and today the 8th gives -2, which is rejected; on
                        ' the 10th the result is 0, which is allowed.
                        If (DateDiff(DateInterval.Day, Databaze.DataDate(lo_reader, "ValidFrom"), DateSerial(Now.Year, Now.Month, Now.Day)) < 0) Then
                            mo_form.ZobrazHlasku(Lang.Text(5471, "Nebylo možné přihlásit uživatele """) & fs_user & """." & _
                                System.Environment.NewLine & _
                                System.Environment.NewLine & _
                                Lang.Text(4188, "Uživatel má povoleno přihlášení až od ") & _
                                Databaze.DataDate(lo_reader, "ValidFrom").ToString(PracCest.PracCest.DatumFormat), False)
                            lb_ok = False
                        End If
                    End If
                End If

                If (lb_ok) Then
                    If (Not Databaze.IsNull(lo_reader, "ValidTo")) Then
                        ' ValidTo is inclusive. On that day the difference is 0 and passes; the
                        ' next day gives 1 and is rejected.
                        If (DateDiff(DateInterval.Day, Databaze.DataDate(lo_reader, "ValidTo"), DateSerial(Now.Year, Now.Month, Now.Day)) > 0) Then
                            mo_form.ZobrazHlasku(Lang.Text(5471, "Nebylo možné přihlásit uživatele """) & fs_user & """." & _
                                System.Environment.NewLine & _
                                System.Environment.NewLine & _
                                Lang.Text(4189, "Uživatel má povoleno přihlášení pouze do ") & _
                                Databaze.DataDate(lo_reader, "ValidTo").ToString(PracCest.PracCest.DatumFormat), False)
                            lb_ok = False
                        End If
                    End If
                End If

                If (lb_ok) Then
                    ls_prava3 = ""
                    ' An exception from DoplnPrava3 is swallowed. This leaves ls_prava3 empty and
                    ' lets sign-in continue.
                    Try
                        ls_prava3 = PracCest.CUser.DoplnPrava3(Databaze.DataString(lo_reader, "Rights3"))
                    Catch
                    End Try
                    ' The signed-in user's ids, name, password and rights strings are stored in
                    ' the database's LogUser.
                    Databaze.LogUser.SetUser(Databaze.DataInt(lo_reader, "UserId"), Databaze.DataInt(lo_reader, "EmployeeId"), _
                        Databaze.DataString(lo_reader, "Name"), Databaze.DataString(lo_reader, "Password"), _
                        Databaze.DataString(lo_reader, "Rights"), Databaze.DataString(lo_reader, "BusinessTripRights"), _
                        ls_prava3, Databaze.DataInt(lo_reader, "ShowAll"), Databaze.DataInt(lo_reader, "CompaniesAll"))
                End If
            Finally
                ' The reader is closed on every path, including when a check throws.
                lo_reader.Close()
            End Try
            If (lb_ok) Then
                Databaze.LogUser.SetEmployeeName(Databaze)
            End If
        Catch ex As Exception
            ' Any exception from opening, querying or the checks counts as a failed sign-in.
            lb_ok = False
            PracCest.PracCest.ShowException(Lang.Text(5473, "Při ověřování přihlášení uživatele došlo k chybě:"), ex)
        Finally
            ' The connection is closed after sign-in whatever the outcome. The dialog receives the
            ' Databaze object and user id afterwards.
            Databaze.Close()
        End Try
        If (Not lb_ok) Then Exit Sub

        ' The database and user must be passed to the dialog before active reminders are found and
        ' loaded. The silent-mode count below depends on those loaded reminders.
        mo_form.NastavDatabazi(Databaze, li_user)
        mo_form.ZjistiAktivniTerminy(False)
        mo_form.NactiAktivniTerminy()

        ' In silent mode a message appears only when at least one reminder is active. Answering OK
        ' clears Silent and opens the full dialog. A non-silent start always opens the dialog,
        ' even with no active reminders.
        If (mo_form.Silent) Then
            If (mo_form.PocetAktivnichTerminu() > 0) Then
                If (mo_form.ZobrazHlasku(Lang.Text(5474, "Vypršel termín některých upozornění!") & System.Environment.NewLine & _
                        System.Environment.NewLine & Lang.Text(5475, "Klikněte zde..."), True) = DialogResult.OK) Then
                    mo_form.Silent = False
                    mo_form.ShowDialog()
                End If
            End If
        Else
            mo_form.ShowDialog()
        End If
    End Sub

End Module
