Namespace Global.pelnodexCalculateStructure
    Public Class clsCalculateStructure
        ''' <summary>
        ''' The patient record. BirthDay holds the first seven digits of the resident number (Jumin).
        ''' </summary>
        Public Structure wjtRecord
            Dim Chart As String
            Dim Jumin As String
            Dim Suname As String
            Dim Wj9 As String
            Dim Wj10 As String
            Dim Tel As String
            Dim hpTel As String
            Dim Post As String
            Dim Bunji As String
            Dim juso As String
            Dim Email As String
            Dim Lymd As String
            Dim BirthDay As String
        End Structure
    End Class
End Namespace
