Imports draleNia

''' <summary>modIR's public calls and the rules the registrations rest on.</summary>
<Collection("ui")>
Public Class ModIRTests
    ''' <summary>
    ''' Checks modIR directly: the SQL text its query builders produce, the pipe-separated user
    ''' record GetUsrInf assembles for a patient, the age flag in that record's last field, and
    ''' DoctorName's choice among dated doctor rows. The record tests open frmIRBasic only for its
    ''' loaded WJ and Saup, then change WJ fields in place and call GetUsrInf again.
    ''' </summary>
    <Fact>
    Public Sub The_query_builders_and_field_helpers_give_the_described_text()
        ' GROUP BY is placed before ORDER BY even though the group argument comes last.
        Assert.Equal("SELECT a FROM t WHERE b=1 GROUP BY c ORDER BY d", modIR.MakSelQry("a", "t", "b=1", "d", "c"))
        Assert.Equal("SELECT a FROM t", modIR.MakeSelectQry("a", "t", "", "", ""))
        Assert.Equal("INSERT INTO t (a) VALUES (1)", modIR.MakInsQry("t", "a", "1", False))
        ' With the last argument True the values come from a subquery in parentheses instead of a
        ' VALUES list.
        Assert.Equal("INSERT INTO t (a) (SELECT 1)", modIR.MakeInsertQry("t", "a", "SELECT 1", True))
        Assert.Equal("UPDATE t SET a=1 WHERE b=2", modIR.MakeUpdateQry("t", "a=1", "b=2"))
        Assert.Equal("UPDATE t SET a=1", modIR.MakeUpdateQry("t", "a=1", ""))
        Assert.Equal("", modIR.CKV(Nothing))
        Assert.Equal(0, modIR.CKV(0))
        Assert.Equal("|x", modIR.Ps("x"))
    End Sub

    <Fact>
    Public Sub GetUsrInf_builds_the_user_record()
        Reset()
        Dim frm As frmIRBasic = modMain.OpenForm({"basic", "C001", "D01", "Y01", "1", "0.5"})
        Dim F() As String = Split(modIR.GetUsrInf(frm.WJ, frm.Saup, "D01", "20261216"), "|")
        ' The record has 30 fields; the first 17 and the last 13 are compared separately.
        Assert.Equal(30, F.Length)
        Assert.Equal({"I", "1501013123456", "1", "98765432", "12345678", "드랄레니아의원", "김하늘", "F", "02", "123", "4567", "010", "1234", "5678", "12345", "101호", "본인"},
                     F.Take(17).ToArray())
        Assert.Equal({"a@b.kr", "20260101", "N", "1501013", "이의사", "이의사", "melnono(주)", "서울시 중구", "1501013123456", "1", "98765432", "", "N"},
                     F.Skip(17).ToArray())

        ' Phones with fewer hyphens send the missing parts empty; a previous insurance number is sent.
        frm.WJ.Tel = "0212345678" : frm.WJ.hpTel = "010-12345678"
        ' A previous irinfo row for the chart carrying prev_hperid makes GetUsrInf send that value
        ' in field 27.
        Exec("INSERT INTO irinfo (chart, pperid, vdate, prev_hperid) VALUES ('C001', '1501013000001', '20250101', '11112222')")
        F = Split(modIR.GetUsrInf(frm.WJ, frm.Saup, "D01", "20261216"), "|")
        ' Fields 8 to 13 are the three parts of each phone: a number with no hyphen goes whole
        ' into the first part, one with a single hyphen fills two parts, and the missing parts
        ' stay empty.
        Assert.Equal({"0212345678", "", "", "010", "12345678", ""}, F.Skip(8).Take(6).ToArray())
        Assert.Equal("11112222", F(27))
    End Sub

    <Fact>
    Public Sub The_age_flag_takes_the_century_from_the_seventh_digit_and_counts_65_calendar_years()
        Reset()
        Dim frm As frmIRBasic = modMain.OpenForm({"basic", "C001", "D01", "Y01", "1", "0.5"})
        ' Swaps the patient's Jumin and returns field 29 of the record built for the given date.
        Dim Noin = Function(Jumin As String, Ymd As String)
                       frm.WJ.Jumin = Jumin
                       Return Split(modIR.GetUsrInf(frm.WJ, frm.Saup, "D01", Ymd), "|")(29)
                   End Function
        ' Seventh digit 1 gives birth year 1959, and 2024 - 1959 = 65 counts although the birthday
        ' is 31 December; 1960 gives 64 and N.
        Assert.Equal("Y", Noin("5912311234567", "20240101"))
        Assert.Equal("N", Noin("6001011234567", "20240101"))
        ' Seventh digit 3 puts the same 59 in 2059, so the flag is N.
        Assert.Equal("N", Noin("5901013234567", "20240101"))
        Assert.Equal("Y", Noin("5901015234567", "20240101"))
        Assert.Equal("N", Noin("2301015234567", "20240101"))
        Assert.Equal("Y", Noin("5901010234567", "20240101"))
        ' An empty Jumin gives N.
        Assert.Equal("N", Noin("", "20240101"))
    End Sub

    <Fact>
    Public Sub DoctorName_takes_the_latest_doctor_active_on_the_day()
        Reset()
        modMain.OpenForm({"send"})
        ' With Reset's row, D01 has a doctor from 20200101 with no end, one from 20250101 with no
        ' end, and one that ended 20240630.
        Exec("INSERT INTO doctor VALUES ('D01', '새의사', '20250101', ''), ('D01', '떠난의사', '20240101', '20240630'), ('D02', '전의사', '20240101', '20240630')")
        ' On 20261216 both open-ended D01 rows are active and the later start wins; on 20241231
        ' only the 2020 row is.
        Assert.Equal("새의사", modIR.DoctorName("D01", "20261216"))
        Assert.Equal("이의사", modIR.DoctorName("D01", "20241231"))
        ' The end date counts as active: 20240630 still finds the D02 doctor, 20240701 finds none.
        Assert.Equal("전의사", modIR.DoctorName("D02", "20240630"))
        Assert.Equal("", modIR.DoctorName("D02", "20240701"))
        ' A day before every start date gives an empty name.
        Assert.Equal("", modIR.DoctorName("D01", "20191231"))
    End Sub
End Class
