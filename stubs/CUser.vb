' Stand-in for the user part of the maker's PracCest library, which is not to be had.
'
' The rule of rights: Rights is a string of flags, one character each. Right number n is the
' character at position |n|, counted from 1, so the general right -1 (to configure vehicles) is the
' first one. "1" grants the right; any other character, or a string too short, refuses it.
Namespace PracCest
    Public Class CUser
        ''' <summary>The full length of Rights3.</summary>
        Private Const DELKA_PRAV3 As Integer = 100
        Private mn_userId As Integer
        Private mn_employeeId As Integer
        Private ms_jmeno As String
        Private ms_heslo As String
        Private ms_prava As String = ""
        Private ms_pravaCest As String
        Private ms_prava3 As String
        Private mn_showAll As Integer
        Private mn_companiesAll As Integer
        Private ms_jmenoZamestnance As String

        Public Shared Function DoplnPrava3(ByVal fs_prava3 As String) As String
            Return fs_prava3.PadRight(DELKA_PRAV3, "0"c)
        End Function

        Public Sub SetUser(ByVal fn_userId As Integer, ByVal fn_employeeId As Integer, ByVal fs_jmeno As String, ByVal fs_heslo As String, ByVal fs_prava As String, ByVal fs_pravaCest As String, ByVal fs_prava3 As String, ByVal fn_showAll As Integer, ByVal fn_companiesAll As Integer)
            mn_userId = fn_userId
            mn_employeeId = fn_employeeId
            ms_jmeno = fs_jmeno
            ms_heslo = fs_heslo
            ms_prava = fs_prava
            ms_pravaCest = fs_pravaCest
            ms_prava3 = fs_prava3
            mn_showAll = fn_showAll
            mn_companiesAll = fn_companiesAll
        End Sub

        ''' <summary>Reads the name of the user's employee from the table Employees.</summary>
        Public Sub SetEmployeeName(ByVal fo_databaze As CDatabaze)
            fo_databaze.Open()
            Try
                Using lo_prikaz = fo_databaze.Prikaz("SELECT Name FROM Employees WHERE EmployeeId=@EmployeeId", -1)
                    lo_prikaz.Parameters.AddWithValue("@EmployeeId", mn_employeeId)
                    ms_jmenoZamestnance = Convert.ToString(lo_prikaz.ExecuteScalar())
                End Using
            Finally
                fo_databaze.Close()
            End Try
        End Sub

        Public Function MaPravo(ByVal fn_pravo As Integer) As Boolean
            Dim ln_pozice As Integer = Math.Abs(fn_pravo)
            Return ln_pozice >= 1 AndAlso ln_pozice <= ms_prava.Length AndAlso ms_prava(ln_pozice - 1) = "1"c
        End Function
    End Class
End Namespace
