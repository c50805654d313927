Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Xunit

''' <summary>The SQL Server stand-in, started on a free loopback port with its own data folder.</summary>
Public NotInheritable Class SqlServerFixture
    Implements IDisposable

    Public Const Login As String = "sa"
    Public Const Password As String = "Xj#2026"
    Public ReadOnly Server As String
    Private ReadOnly _process As Process

    Public Sub New()
        ' Port 0 lets the system pick a free port. The listener is stopped again so the server
        ' process can bind that port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Server = "127.0.0.1," & port
        ' A GUID-named folder gives each fixture its own data files.
        Dim data As String = Path.Combine(Path.GetTempPath(), "xunjian-sql-" & Guid.NewGuid().ToString("N"))
        _process = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" -port {1} -data ""{2}"" -login {3} -password {4}",
            Path.Combine(FormDriver.Folder, "SqlServer.exe"), port, data, Login, Password)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Reading one line blocks until the server writes its first output, so no test connects
        ' before then.
        _process.StandardOutput.ReadLine()
    End Sub

    ''' <summary>The rows of a query on one database, each value as text.</summary>
    Public Function Rows(database As String, sql As String) As List(Of String())
        Dim result As New List(Of String())
        Using connection As New SqlConnection("Data Source=" & Server & ";Initial Catalog=" & database & ";User Id=" & Login & ";Password=" & Password)
            connection.Open()
            Using reader As SqlDataReader = New SqlCommand(sql, connection).ExecuteReader()
                While reader.Read()
                    ' Every value goes through ToString, so a NULL column comes back as an empty
                    ' string.
                    result.Add(Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader(i).ToString()).ToArray())
                End While
            End Using
        End Using
        Return result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes the class fixture after all tests of the class, so the server is killed
        ' only then.
        _process.Kill()
    End Sub
End Class

Public Class OnlineTests
    Implements IClassFixture(Of SqlServerFixture)

    Private ReadOnly _sql As SqlServerFixture
    Private ReadOnly _database As String = "XJ" & Guid.NewGuid().ToString("N").Substring(0, 8)

    Public Sub New(sql As SqlServerFixture)
        _sql = sql
        ' Reset runs after the fixture is stored and before any driver is built.
        FormDriver.Reset()
    End Sub

    Private Sub TypeSettings(driver As FormDriver)
        driver.TypeSettings(_sql.Server, _database, SqlServerFixture.Login, SqlServerFixture.Password)
    End Sub

    ' An administrator's first start: the database and its tables created, the settings saved,
    ' and the inspection rerun online.
    Private Function StartOnline() As FormDriver
        Dim driver As New FormDriver()
        TypeSettings(driver)
        ' The tables are created inside the new database, so Button1 must come before Button2.
        driver.Click("Button1")
        driver.Click("Button2")
        driver.Save()
        Return driver
    End Function

    <Fact>
    Public Sub CreateDatabaseSucceedsOnceThenExportsTheStatement()
        Dim script As String = Path.Combine(FormDriver.Folder, "CreateDataBase.sql")
        File.Delete(script)
        Using driver As New FormDriver()
            TypeSettings(driver)
            driver.Click("Button1")
            Assert.Equal("提示：数据库创建成功", driver.Text("Label22"))
            ' This query can only succeed if the new database exists and the login can open it.
            Assert.Empty(_sql.Rows(_database, "select 1 where 0"))

            ' The database already exists, so the second click fails and shows the server's error.
            driver.Click("Button1")
            Assert.Equal("提示：数据库创建失败", driver.Text("Label22"))
            Assert.StartsWith("Database '" & _database & "' already exists.", driver.Messages.Last())
            ' Single() shows that the file holds one line after both clicks.
            Assert.StartsWith("CREATE DATABASE " & _database & " ON PRIMARY", File.ReadAllLines(script).Single())
        End Using
    End Sub

    <Fact>
    Public Sub CreateTablesSucceedsOnceThenExportsTheStatements()
        Dim script As String = Path.Combine(FormDriver.Folder, "CreateTable.sql")
        File.Delete(script)
        Using driver As New FormDriver()
            TypeSettings(driver)
            driver.Click("Button1")
            driver.Click("Button2")
            Assert.Equal("提示：数据表创建成功", driver.Text("Label22"))
            ' A cross join of the four empty tables returns no rows, but it fails if any table is
            ' missing.
            Assert.Empty(_sql.Rows(_database, "select * from JQB, RJB, YJB, BHB"))

            driver.Click("Button2")
            Assert.Equal("提示：数据表创建失败", driver.Text("Label22"))
            ' One CREATE TABLE line per table: JQB, RJB, YJB and BHB.
            Assert.Equal(4, File.ReadAllLines(script).Count(Function(line) line.StartsWith("CREATE TABLE")))
        End Using
    End Sub

    <Fact>
    Public Sub TheFirstOnlineStartSeedsTheNumberAndRegistersTheHost()
        Dim host As String
        Using driver As FormDriver = StartOnline()
            host = driver.Text("TextBox1")
            ' The first online start creates XSJ10001, where offline starts use XSJ99999.
            Assert.EndsWith("当前巡检编号：XSJ10001", driver.Form.Text)
            Assert.True(driver.Find(Of Button)("Button4").Visible)
            Assert.True(driver.Find(Of Button)("Button6").Enabled)
        End Using
        Assert.Equal({host, "False"}, _sql.Rows(_database, "select PCName, myValues from JQB").Single())
        ' Before a department is chosen, the host's YJB row carries the placeholder department.
        Assert.Equal({"请选择部门", host, "B150M-D3H", "XSJ10001"}, _sql.Rows(_database, "select Bm, PCNames, ZB, Bh from YJB").Single())
        ' Inserting XSJ10005 skips 10002–10004, so the next start showing 10005 proves it takes
        ' the highest existing number.
        _sql.Rows(_database, "insert into BHB values('XSJ10005','2026-01-01')")

        ' A later start takes the highest number and adds none.
        Using driver As New FormDriver()
            ' An online start with saved settings shows no message.
            Assert.Empty(driver.Messages)
            Assert.EndsWith("当前巡检编号：XSJ10005", driver.Form.Text)
        End Using
        ' Ordering by Id shows that no row was added after the inserted one.
        Assert.Equal({"XSJ10001", "XSJ10005"}, _sql.Rows(_database, "select Bh from BHB order by Id").Select(Function(row) row(0)))
        ' Its hardware row is the host's second of the day, which marks the host.
        Assert.Equal({host, "True"}, _sql.Rows(_database, "select PCName, myValues from JQB").Single())
    End Sub

    <Fact>
    Public Sub AWrongPasswordMeansOfflineMode()
        ' The first start saves working settings, which the next driver loads.
        StartOnline().Dispose()
        Using driver As New FormDriver()
            driver.TypeSettings(_sql.Server, _database, SqlServerFixture.Login, "wrong")
            ' Saving with the wrong password makes the connection fail, which falls back to the
            ' offline message and number.
            driver.Save()
            Assert.StartsWith("服务器连接超时或不在线", driver.Messages.Last())
            Assert.EndsWith("XSJ99999", driver.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub UploadReplacesThisHostsRowsUnderTheNumber()
        StartOnline().Dispose()
        Using driver As New FormDriver()
            ' The department is still the placeholder, so the upload is refused and YJB keeps only
            ' the placeholder row.
            driver.Click("Button4", "999")
            Assert.Equal("选定部门选项后请重新操作", driver.Messages.Last())
            Assert.Empty(_sql.Rows(_database, "select * from YJB where Bm <> '请选择部门'"))

            driver.Find(Of ComboBox)("ComboBox1").SelectedItem = "资讯科"
            ' A fully qualified name, where Dns.GetHostName gives the short one.
            driver.Type("TextBox1", driver.Text("TextBox1") & ".example.test")
            driver.Click("Button4")
            driver.Click("Button4")
            Assert.Equal({"上传《硬件信息》成功", "上传《软件信息》成功"}, driver.Messages.Skip(driver.Messages.Count - 2))
            Dim row As String() = _sql.Rows(_database, "select * from YJB where Bm = '资讯科'").Single()
            ' These are the same 18 columns in the same order as the offline export, with this
            ' machine's values.
            Assert.Equal({"资讯科", driver.Text("TextBox1"), driver.Text("TextBox7"), driver.Text("TextBox8"), "10.1.2.3,192.168.0.7",
                          "Intel(R)Core(TM)i5-6500CPU@3.20GHz", "B150M-D3H", "12G", "DEL4079", "1397G",
                          "Intel(R) HD Graphics 530,NVIDIA GeForce GT 730", "OK", "TSSTcorp DVD-ROM SH-118BB",
                          "00:11:22:33:44:55,00:11:22:33:44:66", driver.Text("TextBox20"), "操作系统：64位",
                          Date.Now.ToString("yyyy-MM-dd"), "XSJ10001"}, row)
            ' The software rows are filed under XSJ10001, the number created by the first start.
            Assert.Equal({"Alpha Tool", "Beta Editor"}, _sql.Rows(_database, "select MYRJ from RJB where Bh = 'XSJ10001' order by MYRJ").Select(Function(r) r(0)))
        End Using
    End Sub

    <Fact>
    Public Sub ANewInspectionNumberFollowsTheLastOne()
        StartOnline().Dispose()
        Using driver As New FormDriver()
            ' The new number follows the highest one: XSJ10001 becomes XSJ10002.
            driver.Click("Button6", "999")
            Assert.Equal("巡检编号：XSJ10002创建成功", driver.Messages.Last())
            Assert.EndsWith("当前巡检编号：XSJ10002", driver.Form.Text)
        End Using
        Assert.Equal({"XSJ10001", "XSJ10002"}, _sql.Rows(_database, "select Bh from BHB order by Bh").Select(Function(row) row(0)))
    End Sub
End Class
