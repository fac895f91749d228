' Stand-in for the maker's KrobLNG library (the texts of the user interface), which is not to be had.
Imports System.IO

Namespace KrobLNG
    ''' <summary>
    ''' Texts by number. The optional file Terminy.lng beside the program holds one text a line as
    ''' "number=text"; a number that it lacks keeps the text built into the caller.
    ''' </summary>
    Public NotInheritable Class Lang
        Private Shared mo_texty As New Dictionary(Of Integer, String)

        Public Shared Function LoadLngFile() As Exception
            Dim ls_soubor As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Terminy.lng")
            If Not File.Exists(ls_soubor) Then Return Nothing
            Try
                For Each ls_radek As String In File.ReadAllLines(ls_soubor)
                    Dim ln_rovnitko As Integer = ls_radek.IndexOf("="c)
                    Dim ln_id As Integer
                    If ln_rovnitko > 0 AndAlso Integer.TryParse(ls_radek.Substring(0, ln_rovnitko), ln_id) Then
                        mo_texty(ln_id) = ls_radek.Substring(ln_rovnitko + 1)
                    End If
                Next
            Catch ex As Exception
                Return ex
            End Try
            Return Nothing
        End Function

        Public Shared Function Text(ByVal fn_id As Integer, ByVal fs_vychozi As String, ByVal ParamArray fa_parametry() As Object) As String
            Dim ls_text As String = Nothing
            If Not mo_texty.TryGetValue(fn_id, ls_text) Then ls_text = fs_vychozi
            If fa_parametry.Length > 0 Then Return String.Format(ls_text, fa_parametry)
            Return ls_text
        End Function
    End Class
End Namespace
