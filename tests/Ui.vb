Imports System.Configuration
Imports System.Diagnostics
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports MySql.Data.MySqlClient

''' <summary>Starts the registry stand-in once for the tests that share it.</summary>
Public Class RegistryFixture
    Implements IDisposable
    ''' <summary>
    ''' Shared setup for every ui test. RegistryFixture starts Registry.exe under mono on the port
    ''' of the configured URL_ActiveX with IRID and IRPW, and kills it when the ui collection ends.
    ''' The Ui module resets the MySQL tables to one known patient, runs parameterised SQL on a new
    ''' connection per call, pumps the WinForms message loop until a condition holds, and closes
    ''' each message box with a timer while recording its text in Messages. Reset must run before
    ''' Pump can collect messages, because it starts that timer and installs the synchronization
    ''' context.
    ''' </summary>
    Private ReadOnly Server As Process

    Public Sub New()
        Dim S = ConfigurationManager.AppSettings
        ' Only the port of URL_ActiveX is used; readiness is probed on 127.0.0.1.
        Dim Port As Integer = New Uri(S("URL_ActiveX")).Port
        ' The executable path is quoted so a base directory with spaces stays one argument.
        Server = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Registry.exe") & """ " & Port & " " & S("IRID") & " " & S("IRPW")) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Polls up to 100 times 100 ms apart, about ten seconds; if the port never opens the loop
        ' simply ends and the constructor returns.
        For i As Integer = 1 To 100
            Try
                Using New TcpClient("127.0.0.1", Port)
                End Using
                Exit For
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kill ends the server started in the constructor once every test in the collection is
        ' done.
        Server.Kill()
    End Sub
End Class

''' <summary>
''' Every class marked Collection("ui") shares one RegistryFixture, and xUnit runs the classes in
''' one collection one after another.
''' </summary>
<CollectionDefinition("ui")>
Public Class UiCollection
    Implements ICollectionFixture(Of RegistryFixture)
End Class

''' <summary>The database, the message loop and the message boxes, as a user would meet them.</summary>
Friend Module Ui
    ''' <summary>
    ''' Message box texts in the order they closed; Reset clears it.
    ''' </summary>
    Friend Messages As New List(Of String)
    Private WithEvents Closer As Windows.Forms.Timer

    ''' <summary>Empties the tables and puts back one patient, a doctor, three vaccines and a lot.</summary>
    Friend Sub Reset(Optional ByVal Jumin As String = "1501013123456")
        ' The wj row's last column is LEFT(@jumin, 7), so a different Jumin changes it too.
        Exec("DELETE FROM irinfo; DELETE FROM wj; DELETE FROM doctor; DELETE FROM irpckind; DELETE FROM irlotno; DELETE FROM kt;" &
             "INSERT INTO wj VALUES ('C001', @jumin, '김하늘', '9876-5432', 'F', '02-123-4567', '010-1234-5678', '123-45', '101호', '서울시 중구', 'a@b.kr', '20260101', LEFT(@jumin, 7));" &
             "INSERT INTO doctor VALUES ('D01', '이의사', '20200101', '');" &
             "INSERT INTO irpckind VALUES ('V01', '1', '인플루엔자', 'A'), ('V02', '2', 'B형간염', 'A'), ('V09', '1', '숨김', 'D');" &
             "INSERT INTO irlotno VALUES ('Y01', 'V01', 'LOT1', 'P1', 'VA1', '백신A', 'VE1', '공급A', '0.5ml');", New MySqlParameter("@jumin", Jumin))
        Messages.Clear()
        ' Lets awaited continuations post back to the test thread, where Pump's DoEvents runs
        ' them.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' The timer is created once and keeps running across tests; it ticks only while the
        ' message loop is pumped.
        If Closer Is Nothing Then Closer = New Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
    End Sub

    Friend Function Exec(ByVal sql As String, ByVal ParamArray params() As MySqlParameter) As DataTable
        Dim S = ConfigurationManager.AppSettings
        ' A new connection per call; utf8mb4 keeps the Korean text intact.
        Using con As New MySqlConnection($"Server={S("DBHost")};Port={S("DBPort")};User Id={S("DBUser")};Password={S("DBPassword")};Database={S("DBDir")};CharSet=utf8mb4;SslMode=Disabled")
            Using da As New MySqlDataAdapter(New MySqlCommand(sql, con))
                da.SelectCommand.Parameters.AddRange(params)
                Dim DT As New DataTable
                ' Fill also runs non-query batches, returning an empty table, which is how Reset's
                ' DELETE and INSERT statements run.
                da.Fill(DT)
                Return DT
            End Using
        End Using
    End Function

    ''' <summary>Closes each message box as it opens, keeping its text.</summary>
    Private Sub Closer_Tick(sender As Object, e As EventArgs) Handles Closer.Tick
        ' ToList copies the collection because closing a form changes OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                ' The message box form and its text field are not public, so they are found by
                ' type name and read by reflection.
                Messages.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>Runs the message loop until done holds, for at most 15 seconds.</summary>
    Friend Sub Pump(ByVal done As Func(Of Boolean))
        Dim Until As Date = Now.AddSeconds(15)
        ' done() is checked before the deadline, so a condition already true returns at once.
        Do Until done() OrElse Now > Until
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        ' Checking again after the loop makes a timeout fail with the messages seen so far.
        Assert.True(done(), "timed out; messages: " & String.Join(" / ", Messages))
    End Sub
End Module
