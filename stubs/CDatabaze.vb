' Stand-in for the database part of the maker's PracCest library, which is not to be had: the same
' calls on a SQLite file, through Mono's Mono.Data.Sqlite.
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace PracCest
    ''' <summary>
    ''' Dates are stored as text, yyyy-MM-dd HH:mm:ss, so that they compare as text. Open and Close
    ''' nest: only the outermost Close closes the file.
    ''' </summary>
    Public Class CDatabaze
        ''' <summary>The PRAGMA user_version that src/schema.sql sets; a file below it needs an upgrade.</summary>
        Private Const VERZE As Integer = 1
        Private mo_spojeni As SqliteConnection
        Private mn_otevreno As Integer
        Private mo_transakce As SqliteTransaction
        Private ms_tabulka As String
        Private mo_sloupce As New List(Of String)
        Private mo_uzivatel As New CUser

        Friend Sub New(ByVal fs_soubor As String)
            mo_spojeni = New SqliteConnection("Data Source=" & fs_soubor & ";FailIfMissing=True")
        End Sub

        Public ReadOnly Property LogUser() As CUser
            Get
                Return mo_uzivatel
            End Get
        End Property

        Public ReadOnly Property DBUpgradeRequired() As Boolean
            Get
                Open()
                Try
                    Return SelectIntegerDef("PRAGMA user_version", 0, -1) < VERZE
                Finally
                    Close()
                End Try
            End Get
        End Property

        Public Sub Open()
            If mn_otevreno = 0 Then mo_spojeni.Open()
            mn_otevreno += 1
        End Sub

        Public Sub Close()
            If mn_otevreno = 0 Then Exit Sub
            mn_otevreno -= 1
            If mn_otevreno = 0 Then mo_spojeni.Close()
        End Sub

        ''' <summary>A command on the open file; timeout -1 keeps the default.</summary>
        Friend Function Prikaz(ByVal fs_sql As String, ByVal fn_timeout As Integer) As SqliteCommand
            Dim lo_prikaz As SqliteCommand = mo_spojeni.CreateCommand()
            lo_prikaz.CommandText = fs_sql
            lo_prikaz.Transaction = mo_transakce
            If fn_timeout >= 0 Then lo_prikaz.CommandTimeout = fn_timeout
            Return lo_prikaz
        End Function

        Public Function CreateReader(ByVal fs_sql As String, ByVal fn_timeout As Integer) As IDataReader
            Return Prikaz(fs_sql, fn_timeout).ExecuteReader()
        End Function

        Public Sub ExecuteSQL(ByVal fs_sql As String, ByVal fn_timeout As Integer)
            Using lo_prikaz = Prikaz(fs_sql, fn_timeout)
                lo_prikaz.ExecuteNonQuery()
            End Using
        End Sub

        Public Function IsNull(ByVal fo_reader As IDataReader, ByVal fs_sloupec As String) As Boolean
            Return fo_reader.IsDBNull(fo_reader.GetOrdinal(fs_sloupec))
        End Function

        Public Function DataInt(ByVal fo_reader As IDataReader, ByVal fs_sloupec As String) As Integer
            If IsNull(fo_reader, fs_sloupec) Then Return 0
            Return Convert.ToInt32(fo_reader(fs_sloupec))
        End Function

        Public Function DataString(ByVal fo_reader As IDataReader, ByVal fs_sloupec As String) As String
            Return Convert.ToString(fo_reader(fs_sloupec))
        End Function

        Public Function DataBool(ByVal fo_reader As IDataReader, ByVal fs_sloupec As String) As Boolean
            If IsNull(fo_reader, fs_sloupec) Then Return False
            Return Convert.ToBoolean(fo_reader(fs_sloupec))
        End Function

        Public Function DataDate(ByVal fo_reader As IDataReader, ByVal fs_sloupec As String) As Date
            Return NaDatum(fo_reader(fs_sloupec), Date.MinValue)
        End Function

        ''' <summary>A column declared DATETIME comes as a Date, an expression such as MIN() as its text.</summary>
        Private Shared Function NaDatum(ByVal fo_hodnota As Object, ByVal fd_vychozi As Date) As Date
            If fo_hodnota Is Nothing OrElse fo_hodnota Is DBNull.Value Then Return fd_vychozi
            If TypeOf fo_hodnota Is Date Then Return CDate(fo_hodnota)
            Return Date.Parse(CStr(fo_hodnota), CultureInfo.InvariantCulture)
        End Function

        Private Function PrvniHodnota(ByVal fs_sql As String, ByVal fn_timeout As Integer) As Object
            Using lo_prikaz = Prikaz(fs_sql, fn_timeout)
                Return lo_prikaz.ExecuteScalar()
            End Using
        End Function

        Public Function SelectIntegerDef(ByVal fs_sql As String, ByVal fn_vychozi As Integer, ByVal fn_timeout As Integer) As Integer
            Dim lo_hodnota As Object = PrvniHodnota(fs_sql, fn_timeout)
            If lo_hodnota Is Nothing OrElse lo_hodnota Is DBNull.Value Then Return fn_vychozi
            Return Convert.ToInt32(lo_hodnota)
        End Function

        Public Function SelectFloatDef(ByVal fs_sql As String, ByVal ff_vychozi As Double) As Double
            Dim lo_hodnota As Object = PrvniHodnota(fs_sql, -1)
            If lo_hodnota Is Nothing OrElse lo_hodnota Is DBNull.Value Then Return ff_vychozi
            Return Convert.ToDouble(lo_hodnota)
        End Function

        Public Function SelectDateTimeDef(ByVal fs_sql As String, ByVal fd_vychozi As Date) As Date
            Return NaDatum(PrvniHodnota(fs_sql, -1), fd_vychozi)
        End Function

        ''' <summary>A date as an SQL literal in the stored format.</summary>
        Public Function DateToString(ByVal fd_datum As Date) As String
            Return "'" & fd_datum.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
        End Function

        Public Function NowDateTime() As String
            Return DateToString(Now)
        End Function

        Public Function SqlNullReplExpr(ByVal fs_vyraz As String, ByVal fs_nahrada As String) As String
            Return "IFNULL(" & fs_vyraz & "," & fs_nahrada & ")"
        End Function

        ''' <summary>StartUpdate, the Update* calls and UpdateSQL build "UPDATE table SET col=value,... WHERE condition".</summary>
        Public Sub StartUpdate(ByVal fs_tabulka As String)
            ms_tabulka = fs_tabulka
            mo_sloupce.Clear()
        End Sub

        Public Sub UpdateBoolInt(ByVal fs_sloupec As String, ByVal fl_hodnota As Boolean)
            mo_sloupce.Add(fs_sloupec & "=" & If(fl_hodnota, "1", "0"))
        End Sub

        Public Sub UpdateNow(ByVal fs_sloupec As String)
            mo_sloupce.Add(fs_sloupec & "=" & NowDateTime())
        End Sub

        Public Function UpdateSQL(ByVal fs_podminka As String) As String
            Return "UPDATE " & ms_tabulka & " SET " & String.Join(",", mo_sloupce) & " WHERE " & fs_podminka
        End Function

        Public Sub BeginTrans()
            mo_transakce = mo_spojeni.BeginTransaction()
        End Sub

        Public Sub CommitTrans()
            mo_transakce.Commit()
            mo_transakce = Nothing
        End Sub

        Public Sub RollbackTrans()
            If mo_transakce Is Nothing Then Exit Sub
            mo_transakce.Rollback()
            mo_transakce = Nothing
        End Sub
    End Class
End Namespace
