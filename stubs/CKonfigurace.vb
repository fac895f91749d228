' Stand-in for the configuration and licence part of the maker's PracCest library, which is not to be had.
Imports System.IO
Imports Microsoft.Win32

Namespace PracCest
    ''' <summary>
    ''' The settings, from the plain file Terminy.cfg beside the program: "Name=value" lines, and
    ''' below the line [Databaze] one line for each database connection, "name=SQLite file".
    ''' </summary>
    Public Class CKonfigurace
        Public VisualStyles As Boolean
        Public Fleetware As Boolean
        Public UpozorAuto As Boolean
        Public UpozorDatabaze As String = ""
        Public UpozorUser As String = ""
        Public UpozorHeslo As String = ""
        Private mo_pripojeni As New Dictionary(Of String, CDBConnectionInfo)

        ''' <summary>The number names the program of the suite; the stand-in serves only this one.</summary>
        Public Sub New(ByVal fn_aplikace As Integer)
        End Sub

        ''' <summary>
        ''' The licence check. The stand-in has no licence to find: it refuses every start.
        ''' </summary>
        Public Function LoadLicence(ByVal fl_zobrazit As Boolean) As Boolean
            If fl_zobrazit Then
                MessageBox.Show("Licence nebyla nalezena. Program nelze spustit.", "Licence", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End If
            Return False
        End Function

        ''' <summary>Reads the settings file; what its two flags mean to the maker's library is not known.</summary>
        Public Function LoadConfig(ByVal fl_parametr1 As Boolean, ByVal fl_parametr2 As Boolean) As Boolean
            Dim ls_slozka As String = AppDomain.CurrentDomain.BaseDirectory
            Dim la_radky() As String
            Try
                la_radky = File.ReadAllLines(Path.Combine(ls_slozka, "Terminy.cfg"))
            Catch ex As Exception
                ShowException("Nastavení nelze načíst:", ex)
                Return False
            End Try
            Dim ll_databaze As Boolean = False
            For Each ls_radek As String In la_radky
                Dim ln_rovnitko As Integer = ls_radek.IndexOf("="c)
                If ls_radek.Trim() = "[Databaze]" Then
                    ll_databaze = True
                ElseIf ln_rovnitko > 0 Then
                    Dim ls_jmeno As String = ls_radek.Substring(0, ln_rovnitko).Trim()
                    Dim ls_hodnota As String = ls_radek.Substring(ln_rovnitko + 1).Trim()
                    If ll_databaze Then
                        mo_pripojeni(ls_jmeno) = New CDBConnectionInfo(Path.Combine(ls_slozka, ls_hodnota))
                    ElseIf ls_jmeno = "Fleetware" Then
                        Fleetware = (ls_hodnota = "1")
                    ElseIf ls_jmeno = "VisualStyles" Then
                        VisualStyles = (ls_hodnota = "1")
                    ElseIf ls_jmeno = "UpozorAuto" Then
                        UpozorAuto = (ls_hodnota = "1")
                    ElseIf ls_jmeno = "UpozorDatabaze" Then
                        UpozorDatabaze = ls_hodnota
                    ElseIf ls_jmeno = "UpozorUser" Then
                        UpozorUser = ls_hodnota
                    ElseIf ls_jmeno = "UpozorHeslo" Then
                        UpozorHeslo = ls_hodnota
                    End If
                End If
            Next
            Return True
        End Function

        ''' <summary>The user's own settings, under HKEY_CURRENT_USER\Software\Terminy.</summary>
        Public Sub LoadRegistry()
            Using lo_klic As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Terminy")
                If lo_klic Is Nothing Then Exit Sub
                Dim lo_hodnota As Object = lo_klic.GetValue("VisualStyles")
                If lo_hodnota IsNot Nothing Then VisualStyles = (Convert.ToInt32(lo_hodnota) <> 0)
            End Using
        End Sub

        Public Function FindDBConnectionByName(ByVal fs_jmeno As String) As CDBConnectionInfo
            Dim lo_info As CDBConnectionInfo = Nothing
            mo_pripojeni.TryGetValue(fs_jmeno, lo_info)
            Return lo_info
        End Function
    End Class

    ''' <summary>One named connection: a SQLite file.</summary>
    Public Class CDBConnectionInfo
        Private ms_soubor As String

        Friend Sub New(ByVal fs_soubor As String)
            ms_soubor = fs_soubor
        End Sub

        ''' <summary>Nothing when the file cannot be opened; what the two flags mean is not known.</summary>
        Public Function CreateDatabase(ByVal fl_parametr1 As Boolean, ByVal fl_parametr2 As Boolean) As CDatabaze
            Dim lo_databaze As New CDatabaze(ms_soubor)
            Try
                lo_databaze.Open()
                lo_databaze.Close()
            Catch
                Return Nothing
            End Try
            Return lo_databaze
        End Function
    End Class
End Namespace
