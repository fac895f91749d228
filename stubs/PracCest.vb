' Stand-in for the shared values and helpers of the maker's PracCest library, which is not to be had.
Namespace PracCest
    Public Module PracCest
        Public DatumFormat As String
        Public DatumCasFormat As String
        Public CasFormat As String
        ''' <summary>The table or view that the rides are read from.</summary>
        Public SourceJizdy As String
        Public SourceFleetware As Boolean

        Public Sub ShowException(ByVal fs_text As String, ByVal fo_ex As Exception)
            MessageBox.Show(fs_text & Environment.NewLine & fo_ex.Message, "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        ''' <summary>A UTC time as local time.</summary>
        Public Function WSTimeToTime(ByVal fd_cas As Date) As Date
            Return Date.SpecifyKind(fd_cas, DateTimeKind.Utc).ToLocalTime()
        End Function

        ''' <summary>
        ''' The vehicles that the user may see, each with its right, from the table UsersAuta.
        ''' </summary>
        Public Function LoadAuta(ByVal fo_databaze As CDatabaze, ByVal fn_userId As Integer) As CAuta
            Dim lo_auta As New CAuta
            fo_databaze.Open()
            Try
                Using lo_prikaz = fo_databaze.Prikaz("SELECT Objects.ObjectId,Objects.Name,Objects.Name2,UsersAuta.PlnePravo FROM UsersAuta JOIN Objects ON Objects.ObjectId=UsersAuta.ObjectId JOIN Auta ON Auta.ObjectId=Objects.ObjectId WHERE UsersAuta.UserId=@UserId", -1)
                    lo_prikaz.Parameters.AddWithValue("@UserId", fn_userId)
                    Using lo_reader = lo_prikaz.ExecuteReader()
                        While lo_reader.Read()
                            lo_auta.Auta(fo_databaze.DataInt(lo_reader, "ObjectId")) = New CAuto(fo_databaze.DataString(lo_reader, "Name"), fo_databaze.DataString(lo_reader, "Name2"), fo_databaze.DataBool(lo_reader, "PlnePravo"))
                        End While
                    End Using
                End Using
            Finally
                fo_databaze.Close()
            End Try
            Return lo_auta
        End Function

        ''' <summary>The art is missing: one blank placeholder for each image that CAuto.ObjectImage names.</summary>
        Public Sub FillAutaImageList(ByVal fo_iml As ImageList)
            For ln_obrazek As Integer = 1 To CAuto.TYPY * CAuto.BARVY
                fo_iml.Images.Add(New Bitmap(fo_iml.ImageSize.Width, fo_iml.ImageSize.Height))
            Next
        End Sub

        ''' <summary>The stand-in has no other source of images: the designer loads its own.</summary>
        Public Function AlternativniNacteniImageListu(ByVal fo_iml As ImageList, ByVal fs_klic As String) As Boolean
            Return False
        End Function

        ''' <summary>Nothing to record.</summary>
        Public Sub ImageListNacten(ByVal fo_iml As ImageList, ByVal fs_klic As String)
        End Sub

        ''' <summary>Nothing to repair from.</summary>
        Public Sub ChybaNacteniImageListu(ByVal fo_iml As ImageList, ByVal fo_x As Object)
        End Sub
    End Module

    Public Module Skinovani
        ''' <summary>Stand-in for the skin renderer: the form stays as designed.</summary>
        Public Sub AplikujSkin(ByVal fo_form As Form, ByVal fs_skin As String)
        End Sub
    End Module
End Namespace
