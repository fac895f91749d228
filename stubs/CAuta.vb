' Stand-in for the vehicle list of the maker's PracCest library, which is not to be had.
Namespace PracCest
    ''' <summary>The vehicles that a user may see, by ObjectId; PracCest.LoadAuta fills it.</summary>
    Public Class CAuta
        Friend ReadOnly Auta As New Dictionary(Of Integer, CAuto)

        ''' <summary>Nothing when the vehicle is not in the list.</summary>
        Public Function GetAuto(ByVal fn_objectId As Integer) As CAuto
            Dim lo_auto As CAuto = Nothing
            Auta.TryGetValue(fn_objectId, lo_auto)
            Return lo_auto
        End Function
    End Class

    Public Class CAuto
        ''' <summary>The vehicle icons: one for each type and colour, by ObjectImage.</summary>
        Friend Const TYPY As Integer = 4
        Friend Const BARVY As Integer = 4
        Private ms_name As String
        Private ms_name2 As String
        ''' <summary>Full right to the vehicle, not a limited one.</summary>
        Public ReadOnly PlnePravo As Boolean

        Friend Sub New(ByVal fs_name As String, ByVal fs_name2 As String, ByVal fl_plnePravo As Boolean)
            ms_name = fs_name
            ms_name2 = fs_name2
            PlnePravo = fl_plnePravo
        End Sub

        ''' <summary>The name, then the second name where there is one.</summary>
        Public Shared Function VozidloPlnyNazev(ByVal fs_name As String, ByVal fs_name2 As String) As String
            If fs_name2 = "" Then Return fs_name
            Return fs_name & " " & fs_name2
        End Function

        ''' <summary>The index of the vehicle's icon in the list that FillAutaImageList fills.</summary>
        Public Shared Function ObjectImage(ByVal fn_typ As Integer, ByVal fn_barva As Integer) As Integer
            Return ((fn_typ Mod TYPY + TYPY) Mod TYPY) * BARVY + (fn_barva Mod BARVY + BARVY) Mod BARVY
        End Function

        ''' <summary>The full name; the stand-in keeps no history of names, so the other arguments are not used.</summary>
        Public Function PlnyNazev(ByVal fo_x As Object, ByVal fd_od As Date, ByVal fd_do As Date) As String
            Return VozidloPlnyNazev(ms_name, ms_name2)
        End Function
    End Class
End Namespace
