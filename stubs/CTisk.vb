' Stand-in for the printing part of the maker's PracCest library, which is not to be had. A printer
' is a device: the closed document's lines go to a text file in the temp folder instead.
Imports System.IO

Namespace PracCest
    Public Class CTisk
        Private ms_nazev As String
        Private mo_radky As New List(Of String)
        Private ms_dokument As String = ""

        Public Sub Init(ByVal fs_nazev As String)
            ms_nazev = fs_nazev
        End Sub

        Public Sub Pridat(ByVal fs_radek As String)
            mo_radky.Add(fs_radek)
        End Sub

        Public Sub Uzavrit()
            ms_dokument = String.Join(Environment.NewLine, mo_radky)
        End Sub

        ''' <summary>Writes the closed document to the file named after its title in the temp folder.</summary>
        Public Sub Tisk()
            File.WriteAllText(Path.Combine(Path.GetTempPath(), ms_nazev & ".txt"), ms_dokument)
        End Sub
    End Class
End Namespace
