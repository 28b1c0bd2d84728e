Imports MySql.Data.MySqlClient

Namespace Global.pelnodexModCommon
    Public Module modCommon
        Public Structure WSRecord
            Dim DBDir As String
        End Structure

        Public Structure WKSRecord
            Dim SangHo As String
            Dim Yoyangno As String
            Dim PostNo As String
        End Structure

        Public myCon As MySqlConnection
        Public WSREC As WSRecord
        ''' <summary>The workplace records, by workplace code (Saup).</summary>
        Public WKSREC As New Dictionary(Of String, WKSRecord)

        ''' <summary>Opens con if it is closed and makes dbdir its database.</summary>
        Private Sub OpenDB(ByVal con As MySqlConnection, ByVal dbdir As String)
            If con.State <> ConnectionState.Open Then con.Open()
            If dbdir <> "" AndAlso con.Database <> dbdir Then con.ChangeDatabase(dbdir)
        End Sub

        Public Function My_SELECT(ByVal con As MySqlConnection, ByVal sql As String, ByVal dbdir As String, ByVal ParamArray params() As MySqlParameter) As DataTable
            Dim DT As New DataTable
            OpenDB(con, dbdir)
            Using cmd As New MySqlCommand(sql, con)
                cmd.Parameters.AddRange(params)
                Using da As New MySqlDataAdapter(cmd)
                    da.Fill(DT)
                End Using
            End Using
            Return DT
        End Function

        Public Function My_EXECUTE(ByVal con As MySqlConnection, ByVal sql As String, ByVal dbdir As String, ByVal ParamArray params() As MySqlParameter) As Integer
            OpenDB(con, dbdir)
            Using cmd As New MySqlCommand(sql, con)
                cmd.Parameters.AddRange(params)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>Kind 1 shows the information icon.</summary>
        Public Function Msg(ByVal text As String, ByVal buttons As MessageBoxButtons, ByVal kind As Integer, ByVal caption As String) As DialogResult
            Return MessageBox.Show(text, caption, buttons, If(kind = 1, MessageBoxIcon.Information, MessageBoxIcon.None))
        End Function

        ''' <summary>
        ''' The age at Ymd (yyyyMMdd) of someone born on BirthDay (yyMMdd and the resident number's
        ''' seventh digit), as three digits of years then two of months: "00507" is 5 years 7 months.
        ''' The century comes from the seventh digit as modIR's NoinCheck reads it. Non-numeric input
        ''' gives "".
        ''' </summary>
        Public Function AgeCalculate(ByVal Ymd As String, ByVal BirthDay As String) As String
            If Not IsNumeric(BirthDay) OrElse Not IsNumeric(Ymd) OrElse Len(BirthDay) < 6 OrElse Len(Ymd) < 8 Then Return ""
            Dim Century As String
            Select Case Mid(BirthDay, 7, 1)
                Case "0", "9" : Century = "18"
                Case "3", "4" : Century = "20"
                Case "5", "6", "7", "8" : Century = If(Left(BirthDay, 2) <= Mid(Ymd, 3, 4), "20", "19")
                Case Else : Century = "19"
            End Select
            Dim Months As Integer = (CInt(Left(Ymd, 4)) - CInt(Century & Left(BirthDay, 2))) * 12 + CInt(Mid(Ymd, 5, 2)) - CInt(Mid(BirthDay, 3, 2))
            If CInt(Mid(Ymd, 7, 2)) < CInt(Mid(BirthDay, 5, 2)) Then Months -= 1
            If Months < 0 Then Months = 0
            Return Format(Months \ 12, "000") & Format(Months Mod 12, "00")
        End Function
    End Module
End Namespace
