''' <summary>
''' Plain record of public fields: two integer ids, a flag, Km, a date and a DataRow.
''' </summary>
Public Class CUpozorKm

    Public UpozorneniId As Integer
    Public ObjectId As Integer
    Public RozsireneNormy As Boolean
    Public Km As Integer
    Public Datum As Date
    Public Row As DataRow

End Class
