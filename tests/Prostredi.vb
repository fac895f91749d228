Imports System.Diagnostics
Imports System.Reflection

' Windows Forms and the settings file beside the program are shared: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's folder for the tests: the settings file and SQLite databases made from
''' src/schema.sql with sqlite3, as the README tells a user to make them.
''' </summary>
Friend Module Prostredi
    Public ReadOnly Slozka As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>Writes Terminy.cfg beside the program: its lines, then the connection Terminy=terminy.db.</summary>
    Public Sub Nastaveni(ByVal ParamArray fa_radky() As String)
        File.WriteAllText(Path.Combine(Slozka, "Terminy.cfg"), String.Join(Environment.NewLine, fa_radky) & Environment.NewLine & "[Databaze]" & Environment.NewLine & "Terminy=terminy.db" & Environment.NewLine)
    End Sub

    ''' <summary>Makes terminy.db from the schema with sqlite3, then runs fs_data in it.</summary>
    Public Sub NovaDatabaze(ByVal fs_data As String)
        Dim ls_soubor As String = Path.Combine(Slozka, "terminy.db")
        File.Delete(ls_soubor)
        Dim lo_info As New ProcessStartInfo("sqlite3", """" & ls_soubor & """")
        lo_info.UseShellExecute = False
        lo_info.RedirectStandardInput = True
        Using lo_proces As Process = Process.Start(lo_info)
            lo_proces.StandardInput.Write(File.ReadAllText(Path.Combine(Slozka, "schema.sql")) & fs_data)
            lo_proces.StandardInput.Close()
            lo_proces.WaitForExit()
            Assert.Equal(0, lo_proces.ExitCode)
        End Using
    End Sub

    ''' <summary>Opens terminy.db as the program does, through the settings' connection Terminy.</summary>
    Public Function Otevri() As PracCest.CDatabaze
        Dim lo_konfigurace As New PracCest.CKonfigurace(1)
        Assert.True(lo_konfigurace.LoadConfig(False, False))
        Return lo_konfigurace.FindDBConnectionByName("Terminy").CreateDatabase(True, True)
    End Function

    ''' <summary>The first column of the first row; the database is opened and closed around it.</summary>
    Public Function Hodnota(ByVal fo_databaze As PracCest.CDatabaze, ByVal fs_sql As String) As Integer
        fo_databaze.Open()
        Try
            Return fo_databaze.SelectIntegerDef(fs_sql, -1, -1)
        Finally
            fo_databaze.Close()
        End Try
    End Function

    ''' <summary>
    ''' A reminder dialog joined to the database and user 1, as the start joins them, with the formats
    ''' and the rides source that the start sets without Fleetware. fs_prava is the user's Rights.
    ''' </summary>
    Public Function Dialog(ByVal fo_databaze As PracCest.CDatabaze, ByVal fs_prava As String) As CDlgUpozorTerminy
        PracCest.PracCest.DatumFormat = "d/M/yyyy"
        PracCest.PracCest.DatumCasFormat = "d/M/yyyy H:mm"
        PracCest.PracCest.SourceJizdy = "Jizdy"
        fo_databaze.LogUser.SetUser(1, 0, "jan", "", fs_prava, "", "", 0, 0)
        Dim lo_dialog As New CDlgUpozorTerminy()
        lo_dialog.NastavDatabazi(fo_databaze, 1)
        Return lo_dialog
    End Function
End Module

''' <summary>
''' Answers the windows that the code under test opens. A Forms timer on the test's thread looks at
''' the open forms while a modal loop runs: it notes each message box's text and closes it with the
''' next answer (OK when none is queued), notes each tray balloon as "icon: text" and clicks it,
''' and hands the reminder dialog, once shown, to NaDialog before it closes it.
''' </summary>
Friend Class Hlidac
    Implements IDisposable
    Public ReadOnly Zpravy As New List(Of String)
    Public ReadOnly Odpovedi As New Queue(Of DialogResult)
    Public ReadOnly Balony As New List(Of String)
    Private ReadOnly mo_kliknute As New List(Of Form)
    Public NaDialog As Action(Of CDlgUpozorTerminy)
    Public DialogOtevren As Boolean
    Private WithEvents mo_timer As New Timer()

    Public Sub New()
        mo_timer.Interval = 100
        mo_timer.Start()
    End Sub

    Private Sub mo_timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mo_timer.Tick
        For Each lo_form As Form In New List(Of Form)(Application.OpenForms.OfType(Of Form)())
            If lo_form.GetType().Name = "MessageBoxForm" And lo_form.Visible Then
                Zpravy.Add(CStr(Pole(lo_form, "msgbox_text")))
                lo_form.DialogResult = If(Odpovedi.Count > 0, Odpovedi.Dequeue(), DialogResult.OK)
            ElseIf lo_form.GetType().Name = "BalloonWindow" And lo_form.Visible And Not mo_kliknute.Contains(lo_form) Then
                mo_kliknute.Add(lo_form)
                Balony.Add(Pole(lo_form, "icon").ToString() & ": " & CStr(Pole(lo_form, "text")))
                lo_form.GetType().GetMethod("HandleMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lo_form, New Object() {lo_form, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            ElseIf TypeOf lo_form Is CDlgUpozorTerminy And lo_form.Visible And lo_form.Modal Then
                DialogOtevren = True
                If NaDialog IsNot Nothing Then NaDialog(CType(lo_form, CDlgUpozorTerminy))
                lo_form.Close()
            End If
        Next
    End Sub

    ''' <summary>A private field of Mono's message box or balloon window.</summary>
    Private Shared Function Pole(ByVal fo_form As Form, ByVal fs_pole As String) As Object
        Return fo_form.GetType().GetField(fs_pole, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fo_form)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mo_timer.Dispose()
    End Sub
End Class
