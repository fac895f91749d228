' Checks and lists reminders (Upozorneni rows) whose deadline has passed, either by a date (Typ=1)
' or by kilometres driven since a date (Typ=2). NastavDatabazi must be called first to supply the
' database and user id. ZjistiAktivniTerminy then recomputes the Aktivni flag and Testovano in the
' database, and NactiAktivniTerminy fills tblUpozor, which the grid shows through datasetAuto.
' NactiAktivniTerminy and the delete handler read mo_auta, which only ZjistiAktivniTerminy loads,
' so that method has to run before them. With Silent set, no progress window or wait cursor is
' shown, and ZobrazHlasku uses a tray balloon instead of a message box.
Imports KrobLNG
Imports System.Data
Imports System.Drawing
Imports PracCest
Imports PracCest.PracCest

Public Class CDlgUpozorTerminy
    ''' <summary>
    ''' When True, progress windows and cursor changes are skipped, and ZobrazHlasku reports through
    ''' the notify icon balloon.
    ''' </summary>
    Public Silent As Boolean
    ''' <summary>
    ''' Holds the result of the balloon for ZobrazHlasku; None means still waiting, and the three
    ''' icon handlers below overwrite it.
    ''' </summary>
    Private mn_iconResult As DialogResult
    Private mo_databaze As CDatabaze
    Private mn_userId As Integer
    ''' <summary>
    ''' Cache of vehicles the user has rights to; it stays Nothing until the first
    ''' ZjistiAktivniTerminy call, which loads it once for the form's lifetime.
    ''' </summary>
    Private mo_auta As CAuta

    Public Sub NastavDatabazi(ByVal fo_databaze As CDatabaze, ByVal fn_userid As Integer)
        mo_databaze = fo_databaze
        mn_userId = fn_userid
    End Sub

    ''' <summary>
    ''' In silent mode, shows a balloon and waits up to 5 minutes for it: it returns OK if the
    ''' balloon is clicked, Cancel if the balloon closes or the icon is clicked, and None on
    ''' timeout. Otherwise it shows a modal message box, where fl_info selects an information icon
    ''' instead of an exclamation.
    ''' </summary>
    Public Function ZobrazHlasku(ByVal fc_text As String, ByVal fl_info As Boolean) As DialogResult
        If Silent Then
            Dim ld_started As Date
            mn_iconResult = DialogResult.None
            icnNotify.Visible = True
            If fl_info Then
                ' The timeout is given in milliseconds: 5 * 60 * 1000 = 300000, matching the
                ' 300-second limit of the wait loop below.
                icnNotify.ShowBalloonTip(5 * 60 * 1000, Text, fc_text, ToolTipIcon.Info)
            Else
                icnNotify.ShowBalloonTip(5 * 60 * 1000, Text, fc_text, ToolTipIcon.Error)
            End If
            ld_started = Now
            ' DateDiff counts whole seconds, so the loop ends at the first check after 300 s.
            ' Application.DoEvents lets the balloon events run on this thread, since nothing else
            ' could change mn_iconResult while the loop spins.
            While (mn_iconResult = DialogResult.None) And (DateDiff(DateInterval.Second, ld_started, Now) < 5 * 60)
                Threading.Thread.Sleep(100)
                Application.DoEvents()
            End While
            ' Hiding the icon closes the balloon, and Mono then raises BalloonTipClosed: the result
            ' is taken before that.
            Dim ln_vysledek As DialogResult = mn_iconResult
            icnNotify.Visible = False
            Return ln_vysledek
        Else
            If fl_info Then Return MessageBox.Show(fc_text, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return MessageBox.Show(fc_text, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Function

    Private Sub icnNotify_BalloonTipClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles icnNotify.BalloonTipClicked
        mn_iconResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Closing the balloon and clicking the icon both count as Cancel; only a click on the balloon
    ''' itself gives OK.
    ''' </summary>
    Private Sub icnNotify_BalloonTipClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles icnNotify.BalloonTipClosed
        mn_iconResult = DialogResult.Cancel
    End Sub

    Private Sub icnNotify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles icnNotify.Click
        mn_iconResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Recomputes which reminders are due and writes Aktivni and Testovano back. fl_vsechny True
    ''' re-evaluates every reminder; False limits the work to reminders never tested or last tested
    ''' before today.
    ''' </summary>
    Public Sub ZjistiAktivniTerminy(ByVal fl_vsechny As Boolean)
        Dim lc_podminka As String
        If fl_vsechny Then
            lc_podminka = ""
        Else
            ' DateSerial of today's year, month and day gives midnight today, so a reminder tested
            ' at any time today is skipped.
            lc_podminka = " AND ((Upozorneni.Testovano IS NULL) OR (Upozorneni.Testovano<" & mo_databaze.DateToString(DateSerial(Now.Year, Now.Month, Now.Day)) & "))"
        End If
        ' The progress form is created even in silent mode and is only disposed in the outer
        ' Finally; its Show, step and Hide calls are each guarded by Silent.
        With New CFormProgress(2, 3, Lang.Text(5445, "Okamžik, prosím, vyhledávají se upozornění s prošlým termínem..."))
            Try
                If Not Silent Then
                    Cursor.Current = Cursors.WaitCursor
                    .Show()
                    .Refresh()
                End If
                Try
                    mo_databaze.Open()
                    If Not Silent Then .ZacatekAkce(1, Lang.Text(5446, "Načítá se uživatelské oprávnění k vozidlům..."))
                    ' The vehicle list is loaded only when the cache is empty; later calls reuse
                    ' it.
                    If mo_auta Is Nothing Then
                        mo_auta = LoadAuta(mo_databaze, mn_userId)
                    End If
                    If Not Silent Then .KonecAkce()

                    If Not Silent Then .ZacatekAkce(2, Lang.Text(5447, "Upozornění s termínem určeným datem..."))
                    ' Date reminders are split by Datum < now and Datum >= now, so every Typ=1 row
                    ' that passes the filter gets exactly one Aktivni value and has Testovano
                    ' updated.
                    mo_databaze.StartUpdate("Upozorneni")
                    mo_databaze.UpdateBoolInt("Aktivni", True)
                    mo_databaze.UpdateNow("Testovano")
                    mo_databaze.ExecuteSQL(mo_databaze.UpdateSQL("Typ=1 AND Datum<" & mo_databaze.NowDateTime() & lc_podminka), -1)
                    If Not Silent Then .PrubehAkce()
                    mo_databaze.StartUpdate("Upozorneni")
                    mo_databaze.UpdateBoolInt("Aktivni", False)
                    mo_databaze.UpdateNow("Testovano")
                    mo_databaze.ExecuteSQL(mo_databaze.UpdateSQL("Typ=1 AND Datum>=" & mo_databaze.NowDateTime() & lc_podminka), -1)
                    If Not Silent Then .KonecAkce()

                    Dim lo_ukoly As ArrayList
                    Dim lo_ukol As CUpozorKm
                    Dim ln_ujeto As Double
                    Dim lc_reader As IDataReader
                    ' Km reminders are first read into a list and the reader is closed before the
                    ' per-reminder SUM queries and UPDATEs run, so no other command executes while
                    ' the reader is open.
                    lc_reader = mo_databaze.CreateReader("SELECT Auta.RozsireneNormy,Upozorneni.* FROM Upozorneni,Auta WHERE Upozorneni.ObjectId=Auta.ObjectId AND Upozorneni.Typ=2" & lc_podminka, -1)
                    lo_ukoly = New ArrayList()
                    Try
                        While lc_reader.Read()
                            lo_ukol = New CUpozorKm
                            lo_ukol.UpozorneniId = mo_databaze.DataInt(lc_reader, "UpozorneniId")
                            lo_ukol.ObjectId = mo_databaze.DataInt(lc_reader, "ObjectId")
                            lo_ukol.RozsireneNormy = mo_databaze.DataBool(lc_reader, "RozsireneNormy")
                            lo_ukol.Km = mo_databaze.DataInt(lc_reader, "Km")
                            lo_ukol.Datum = mo_databaze.DataDate(lc_reader, "Datum")
                            lo_ukoly.Add(lo_ukol)
                        End While
                    Finally
                        lc_reader.Close()
                    End Try

                    If Not Silent Then .ZacatekAkce(lo_ukoly.Count, Lang.Text(5448, "Upozornění s termínem určeným počtem kilometrů..."))
                    For Each lo_ukol In lo_ukoly
                        ' With RozsireneNormy, each trip counts Distance plus Distance2, with
                        ' nulls treated as 0; otherwise only Distance counts. Trips are counted
                        ' from the reminder's Datum (converted by WSTimeToTime) onward, and
                        ' SelectFloatDef yields 0.0 when there are none.
                        If lo_ukol.RozsireneNormy Then
                            ln_ujeto = mo_databaze.SelectFloatDef("SELECT SUM(" & mo_databaze.SqlNullReplExpr("Distance", "0") & " + " & mo_databaze.SqlNullReplExpr("Distance2", "0") & ") FROM " & SourceJizdy & " WHERE ObjectId=" & lo_ukol.ObjectId.ToString() & " AND StartTime>=" & mo_databaze.DateToString(WSTimeToTime(lo_ukol.Datum)), 0.0)
                        Else
                            ln_ujeto = mo_databaze.SelectFloatDef("SELECT SUM(Distance) FROM " & SourceJizdy & " WHERE ObjectId=" & lo_ukol.ObjectId.ToString() & " AND StartTime>=" & mo_databaze.DateToString(WSTimeToTime(lo_ukol.Datum)), 0.0)
                        End If
                        mo_databaze.StartUpdate("Upozorneni")
                        ' The comparison is strict: with Km=10000, a sum of 10000.0 leaves the
                        ' reminder inactive, while 10000.5 activates it.
                        mo_databaze.UpdateBoolInt("Aktivni", ln_ujeto > lo_ukol.Km)
                        mo_databaze.UpdateNow("Testovano")
                        mo_databaze.ExecuteSQL(mo_databaze.UpdateSQL("UpozorneniId=" & lo_ukol.UpozorneniId.ToString()), -1)
                        If Not Silent Then .PrubehAkce()
                    Next
                    If Not Silent Then .KonecAkce()
                Catch ex As Exception
                    ' The cursor is reset before the error dialog so it does not show with a wait
                    ' cursor; the Finally then hides progress and closes the database on both
                    ' paths.
                    Cursor.Current = Cursors.Default
                    ShowException(Lang.Text(5449, "Při zjišťování termínů došlo k chybě:"), ex)
                Finally
                    If Not Silent Then .Hide()
                    Cursor.Current = Cursors.Default
                    mo_databaze.Close()
                End Try
            Finally
                .Dispose()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds tblUpozor from reminders with Aktivni=1 on vehicles that are not disabled, ordered
    ''' by vehicle name, and fills the Termin text. It then updates the last-check label and the
    ''' summary label. It does not recompute Aktivni itself; that is ZjistiAktivniTerminy's job.
    ''' </summary>
    Public Sub NactiAktivniTerminy()
        If Not Silent Then Cursor.Current = Cursors.WaitCursor
        Try
            tblUpozor.Clear()
            mo_databaze.Open()

            With New CFormProgress(2, 2, Lang.Text(5450, "Okamžik, prosím, načítají se upozornění s prošlým termínem..."))
                Try
                    If Not Silent Then
                        .Show()
                        .Refresh()
                    End If
                    Dim ln_celkem As Integer
                    Dim lo_ukoly As ArrayList
                    Dim lo_ukol As CUpozorKm
                    Dim ln_ujeto As Double
                    Dim lc_reader As IDataReader
                    ' This count only sizes the progress bar. It includes active reminders that
                    ' the join, the Disabled filter or the rights check below drop, so the bar
                    ' advances once per row read rather than per row shown.
                    ln_celkem = mo_databaze.SelectIntegerDef("SELECT COUNT(*) FROM Upozorneni WHERE Upozorneni.Aktivni=1", 0, -1)
                    lc_reader = mo_databaze.CreateReader("SELECT Objects.Name,Objects.Name2,Objects.ObjectType,Objects.Color,Auta.RozsireneNormy,Upozorneni.* FROM Objects,Upozorneni,Auta WHERE Objects.ObjectId=Upozorneni.ObjectId AND (Objects.Disabled IS NULL OR Objects.Disabled=0) AND Objects.ObjectId=Auta.ObjectId AND Upozorneni.Aktivni=1 ORDER BY Objects.Name,Objects.Name2", -1)
                    Dim lo_data As DataRow
                    lo_ukoly = New ArrayList
                    Try
                        If Not Silent Then .ZacatekAkce(ln_celkem, Lang.Text(5447, "Upozornění s termínem určeným datem..."))
                        Try
                            While lc_reader.Read()
                                ' Reminders on vehicles missing from mo_auta, which lists the
                                ' vehicles the user may access, are skipped, so tblUpozor holds
                                ' only the user's vehicles.
                                If Not (mo_auta.GetAuto(mo_databaze.DataInt(lc_reader, "ObjectId")) Is Nothing) Then
                                    lo_data = tblUpozor.NewRow()
                                    lo_data("UpozorneniId") = mo_databaze.DataInt(lc_reader, "UpozorneniId")
                                    lo_data("ObjectId") = mo_databaze.DataInt(lc_reader, "ObjectId")
                                    lo_data("ObjectName") = CAuto.VozidloPlnyNazev(mo_databaze.DataString(lc_reader, "Name"), mo_databaze.DataString(lc_reader, "Name2"))
                                    lo_data("ObjectIkona") = CAuto.ObjectImage(mo_databaze.DataInt(lc_reader, "ObjectType"), mo_databaze.DataInt(lc_reader, "Color"))
                                    lo_data("Ikona") = mo_databaze.DataInt(lc_reader, "Ikona")
                                    lo_data("Popis") = mo_databaze.DataString(lc_reader, "Popis")
                                    ' A Typ other than 1 or 2 still gets a row, but with no Termin
                                    ' text.
                                    If mo_databaze.DataInt(lc_reader, "Typ") = 1 Then
                                        lo_data("Termin") = Lang.Text(5451, "vypršel dne ") & mo_databaze.DataDate(lc_reader, "Datum").ToString(DatumFormat)
                                    ElseIf mo_databaze.DataInt(lc_reader, "Typ") = 2 Then
                                        lo_ukol = New CUpozorKm
                                        ' The task keeps a reference to the row, which is added to
                                        ' tblUpozor below, so the second pass can fill its Termin
                                        ' after the reader is closed.
                                        lo_ukol.Row = lo_data
                                        lo_ukol.ObjectId = mo_databaze.DataInt(lc_reader, "ObjectId")
                                        lo_ukol.RozsireneNormy = mo_databaze.DataBool(lc_reader, "RozsireneNormy")
                                        lo_ukol.Km = mo_databaze.DataInt(lc_reader, "Km")
                                        lo_ukol.Datum = mo_databaze.DataDate(lc_reader, "Datum")
                                        lo_ukoly.Add(lo_ukol)
                                    End If
                                    tblUpozor.Rows.Add(lo_data)
                                End If
                                If Not Silent Then .PrubehAkce()
                            End While
                        Finally
                            lc_reader.Close()
                        End Try
                        If Not Silent Then .KonecAkce()

                        If Not Silent Then .ZacatekAkce(lo_ukoly.Count, Lang.Text(5448, "Upozornění s termínem určeným počtem kilometrů..."))
                        For Each lo_ukol In lo_ukoly
                            If lo_ukol.RozsireneNormy Then
                                ln_ujeto = mo_databaze.SelectFloatDef("SELECT SUM(" & mo_databaze.SqlNullReplExpr("Distance", "0") & " + " & mo_databaze.SqlNullReplExpr("Distance2", "0") & ") FROM " & SourceJizdy & " WHERE ObjectId=" & lo_ukol.ObjectId.ToString() & " AND StartTime>=" & mo_databaze.DateToString(WSTimeToTime(lo_ukol.Datum)), 0.0)
                            Else
                                ln_ujeto = mo_databaze.SelectFloatDef("SELECT SUM(Distance) FROM " & SourceJizdy & " WHERE ObjectId=" & lo_ukol.ObjectId.ToString() & " AND StartTime>=" & mo_databaze.DateToString(WSTimeToTime(lo_ukol.Datum)), 0.0)
                            End If
                            ' Example: with ln_ujeto = 10234.6 and Km = 10000, N0 rounds to 10,235
                            ' (the separator follows the current culture) and the text ends "...
                            ' 10,235 km (limit 10000)".
                            lo_ukol.Row("Termin") = Lang.Text(5452, "ode dne ") & lo_ukol.Datum.ToString(DatumFormat) & Lang.Text(5453, " již bylo ujeto ") & ln_ujeto.ToString("N0") & Lang.Text(5454, " km (limit ") & lo_ukol.Km.ToString() & ")"
                            If Not Silent Then .PrubehAkce()
                        Next
                        If Not Silent Then .KonecAkce()
                    Finally
                        lc_reader.Close()
                        If Not Silent Then .Hide()
                    End Try
                Finally
                    .Dispose()
                End Try
            End With

            Dim ld_nesledovanej As Date
            ' MIN gives the oldest Testovano across all reminders, so a single long-untested
            ' reminder sets the shown date. Date.MinValue comes back when nothing has been tested,
            ' and selects the "no check" text.
            ld_nesledovanej = mo_databaze.SelectDateTimeDef("SELECT MIN(Testovano) FROM Upozorneni", Date.MinValue)
            If ld_nesledovanej > Date.MinValue Then
                lblKontrola.Text = Lang.Text(5443, "Poslední kontrola byla provedena: ") & ld_nesledovanej.ToString(DatumCasFormat)
            Else
                lblKontrola.Text = Lang.Text(5455, "Nebyla provedena žádná kontrola.")
            End If
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            ShowException(Lang.Text(5449, "Při zjišťování termínů došlo k chybě:"), ex)
        Finally
            Cursor.Current = Cursors.Default
            mo_databaze.Close()
        End Try
        ' This runs after the Try even when loading failed, so the summary counts whatever rows
        ' were loaded.
        If tblUpozor.Rows.Count = 0 Then
            lblPopis.Text = Lang.Text(5456, "K dnešnímu dni ") & Now.ToString(DatumFormat) & Lang.Text(5457, " nevypršel termín žádného upozornění.")
        Else
            lblPopis.Text = Lang.Text(5456, "K dnešnímu dni ") & Now.ToString(DatumFormat) & Lang.Text(5458, " vypršel termín ") & tblUpozor.Rows.Count.ToString() & Lang.Text(5459, " upozornění:")
        End If
    End Sub

    Public Function PocetAktivnichTerminu() As Integer
        Return tblUpozor.Rows.Count
    End Function

    ''' <summary>
    ''' Column 0 draws the vehicle image from ObjectIkona, and column 2 draws the reminder image,
    ''' where a stored Ikona of 1 maps to imlIkony index 0. The bounds check excludes the header row
    ''' (index -1) and any index past tblUpozor. Handled=True stops the grid painting the cell's own
    ''' value over the image.
    ''' </summary>
    Private Sub grdAuto_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles grdAuto.CellPainting
        If e.ColumnIndex = 0 Then
            e.PaintBackground(e.ClipBounds, True)
            If (e.RowIndex >= 0) And (e.RowIndex < tblUpozor.Rows.Count) Then
                imlAuta.Draw(e.Graphics, e.CellBounds.Left + 2, e.CellBounds.Top + 2, Convert.ToInt32(tblUpozor.Rows(e.RowIndex)("ObjectIkona")))
            End If
            e.Handled = True
        ElseIf e.ColumnIndex = 2 Then
            e.PaintBackground(e.ClipBounds, True)
            If (e.RowIndex >= 0) And (e.RowIndex < tblUpozor.Rows.Count) Then
                imlIkony.Draw(e.Graphics, e.CellBounds.Left + 2, e.CellBounds.Top + 2, Convert.ToInt32(tblUpozor.Rows(e.RowIndex)("Ikona")) - 1)
            End If
            e.Handled = True
        End If
    End Sub

    Private Sub grdAuto_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdAuto.SelectionChanged
        ' Delete is allowed only when a row is selected; the click handler also checks this flag.
        cmdSmazat.Enabled = (grdAuto.SelectedRows.Count > 0)
    End Sub

    Private Sub cmdSmazat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSmazat.Click
        ' The general right MaPravo(-1) is checked first. Then exactly one selected row is
        ' required, its vehicle must be in mo_auta and carry PlnePravo, and the user must confirm
        ' with No as the default button.
        If Not mo_databaze.LogUser().MaPravo(-1) Then
            MessageBox.Show(Lang.Text(1562, "Nebylo Vám přiděleno právo konfigurovat vozidla."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        If Not cmdSmazat.Enabled Then Exit Sub
        If grdAuto.SelectedRows.Count <> 1 Then Exit Sub
        Dim lo_radek As DataRowView = CType(grdAuto.SelectedRows(0).DataBoundItem, DataRowView)
        Dim ln_id As Integer = Convert.ToInt32(lo_radek("UpozorneniId"))
        Dim lo_auto As CAuto = mo_auta.GetAuto(Convert.ToInt32(lo_radek("ObjectId")))
        If lo_auto Is Nothing Then
            MessageBox.Show(Lang.Text(3318, "Nelze ověřit právo k vozidlu."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        ElseIf Not lo_auto.PlnePravo Then
            MessageBox.Show(Lang.Text(1563, "K vozidlu """) & lo_auto.PlnyNazev(Nothing, Date.MinValue, Date.MinValue) & Lang.Text(1564, """ Vám bylo přiděleno pouze omezené právo."), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        ElseIf MessageBox.Show(Lang.Text(8353, "Opravdu si přejete odebrat z vozidla ""{0}"" upozornění ""{1}""?", lo_auto.PlnyNazev(Nothing, Date.MinValue, Date.MinValue), lo_radek("Popis")), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Try
                mo_databaze.Open()
                ' The DELETE runs in a transaction; the grid row is removed only after the commit
                ' succeeds.
                mo_databaze.BeginTrans()
                mo_databaze.ExecuteSQL("DELETE FROM Upozorneni WHERE UpozorneniId=" & ln_id.ToString(), -1)
                mo_databaze.CommitTrans()
                mo_databaze.Close()
                ' Deleting the bound row removes it from tblUpozor and so from the grid, and the count
                ' below relies on that.
                lo_radek.Delete()
            Catch ex As Exception
                ' On failure, the transaction is rolled back and the row stays in tblUpozor and
                ' the grid.
                mo_databaze.RollbackTrans()
                mo_databaze.Close()
                ShowException(Lang.Text(3392, "Při odebírání údaje došlo k chybě:"), ex)
            End Try
            ' The summary label is rebuilt from the new row count, using the same texts as
            ' NactiAktivniTerminy.
            If tblUpozor.Rows.Count = 0 Then
                lblPopis.Text = Lang.Text(5456, "K dnešnímu dni ") & Now.ToString(DatumFormat) & Lang.Text(5457, " nevypršel termín žádného upozornění.")
            Else
                lblPopis.Text = Lang.Text(5456, "K dnešnímu dni ") & Now.ToString(DatumFormat) & Lang.Text(5458, " vypršel termín ") & tblUpozor.Rows.Count.ToString() & Lang.Text(5459, " upozornění:")
            End If
        End If
    End Sub

    Private Sub cmdKontrola_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKontrola.Click
        ' A manual check re-evaluates all reminders, including those already tested today. Refresh
        ' repaints the form after the progress window closes, and then the list is reloaded.
        ZjistiAktivniTerminy(True)
        Refresh()
        NactiAktivniTerminy()
    End Sub

    Private Sub cmdTisk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTisk.Click
        ' Builds the printout as CTisk markup strings: a title, the summary label text, and then a
        ' four-column table with a header row and one row per tblUpozor row (vehicle, reminder,
        ' deadline). The markup strings pass through Lang.Text like the visible texts.
        Dim lo_tisk As New CTisk
        lo_tisk.Init(Lang.Text(5460, "Upozornění na termíny"))
        lo_tisk.Pridat(Lang.Text(5461, "[[~B+06~") & Lang.Text(5460, "Upozornění na termíny") & "]]")
        lo_tisk.Pridat("[[]]")
        lo_tisk.Pridat(Lang.Text(5462, "[[~B+02ALC~") & lblPopis.Text & "]]")
        lo_tisk.Pridat("[[]]")
        lo_tisk.Pridat(Lang.Text(5463, "[[[TB0W100H[LCWMIN,LCWMIN,LCWMIN,LCWMAX000][CC,CC,CC,CC]"))
        lo_tisk.Pridat(Lang.Text(5464, "[H0[~E02I~") & Lang.Text(226, "Vozidlo") & Lang.Text(5465, "][~E02I~") & Lang.Text(3419, "Upozornění") & Lang.Text(5465, "][~E02I~") & Lang.Text(5444, "Termín") & "][]]")
        Dim lo_data As DataRow
        For Each lo_data In tblUpozor.Rows
            lo_tisk.Pridat("[[" & lo_data("ObjectName").ToString() & "][" & lo_data("Popis").ToString() & "][" & lo_data("Termin").ToString() & "][]]")
        Next
        lo_tisk.Pridat("]]]")
        lo_tisk.Uzavrit()
        lo_tisk.Tisk()
    End Sub

    Public Sub New()
        ' Starting with no vehicle cache makes the first ZjistiAktivniTerminy call load it.
        mo_auta = Nothing
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        icnNotify.Text = Lang.Text(4582, "AUTOPLAN")
        cmdSmazat.Text = Lang.Text(5440, "Odebrat vybrané upozornění")
        CloseButton.Text = Lang.Text(126, "Zavřít")
        cmdKontrola.Text = Lang.Text(5441, "Provést kontrolu nyní")
        Label1.Text = Lang.Text(5442, "Kontrola probíhá jednou denně.")
        lblKontrola.Text = Lang.Text(5443, "Poslední kontrola byla provedena: ")
        cmdTisk.Text = Lang.Text(812, "Tisk...")
        ObjectName.HeaderText = Lang.Text(226, "Vozidlo")
        Popis.HeaderText = Lang.Text(3419, "Upozornění")
        Termin.HeaderText = Lang.Text(5444, "Termín")
        Text = Lang.Text(1, "AUTOPLAN Kniha jízd")
        ' Applies the skin, fills the vehicle image list used by column 0's painting, and binds
        ' the grid to datasetAuto's "Upozorneni" table.
        Skinovani.AplikujSkin(Me, "")
        PracCest.FillAutaImageList(imlAuta)
        ' AutoGenerateColumns is switched off before binding, so only the designer columns appear
        ' and the ID and icon fields stay hidden.
        grdAuto.AutoGenerateColumns = False
        grdAuto.DataSource = datasetAuto
        grdAuto.DataMember = "Upozorneni"
    End Sub
End Class
