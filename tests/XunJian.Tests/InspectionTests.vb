Imports System.IO
Imports System.Linq
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit

Public Class InspectionTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so Reset runs before every test body, and before
    ''' the WMI file and registry values that some tests write after construction.
    ''' </summary>
    Public Sub New()
        FormDriver.Reset()
    End Sub

    <Fact>
    Public Sub WithoutAServerTheStartUpInspectionSwitchesToOfflineExport()
        Using driver As New FormDriver()
            ' Single() also checks that starting up showed exactly one message box.
            Assert.StartsWith("服务器连接超时或不在线", driver.Messages.Single())
            ' Offline, the window shows the export button, hides the upload button and disables
            ' the new-number button.
            Assert.True(driver.Find(Of Button)("Button7").Visible)
            Assert.False(driver.Find(Of Button)("Button4").Visible)
            Assert.False(driver.Find(Of Button)("Button6").Enabled)
            Assert.EndsWith("当前巡检编号： XSJ99999", driver.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheHardwareBoxesShowWhatWmiAndTheRegistryReport()
        Using driver As New FormDriver()
            Assert.Equal("Intel(R)Core(TM)i5-6500CPU@3.20GHz", driver.Text("TextBox3"))
            Assert.Equal("1397G", driver.Text("TextBox6"))
            Assert.Equal("12G", driver.Text("TextBox4"))
            Assert.Equal("DEL4079", driver.Text("TextBox5"))
            ' Items with several values, such as video cards, IP and MAC addresses, are joined by
            ' commas with no space.
            Assert.Equal("Intel(R) HD Graphics 530,NVIDIA GeForce GT 730", driver.Text("TextBox9"))
            Assert.Equal("10.1.2.3,192.168.0.7", driver.Text("TextBox2"))
            Assert.Equal("00:11:22:33:44:55,00:11:22:33:44:66", driver.Text("TextBox19"))
            Assert.Equal("OK", driver.Text("TextBox10"))
            Assert.Equal("TSSTcorp DVD-ROM SH-118BB", driver.Text("TextBox17"))
            Assert.Equal("B150M-D3H", driver.Text("TextBox22"))
            Assert.Equal("操作系统：64位", driver.Text("TextBox21"))
        End Using
    End Sub

    <Fact>
    Public Sub APcWithoutDrivesOrVideoAndWithUsbStorageOffGetsTheMarkers()
        ' Replaces the WMI repository with only a 32-bit CPU, one memory module and a USB
        ' controller, so there is no disk, CD drive or video controller.
        File.WriteAllText(Environment.GetEnvironmentVariable("WMI_REPOSITORY"),
            "instance of Win32_Processor { AddressWidth = 32; };" &
            "instance of Win32_PhysicalMemory { Capacity = 536870912; };" &
            "instance of Win32_USBController { Status = ""OK""; };")
        ' The service Start value 4 disables the driver, so TextBox10 must read NO.
        Registry.LocalMachine.CreateSubKey(FormDriver.UsbKey).SetValue("Start", 4)
        Using driver As New FormDriver()
            ' 536870912 bytes / 1048576 = 512, shown in MB because it is under a gigabyte; the
            ' default machine shows 12G.
            Assert.Equal("512MB", driver.Text("TextBox4"))
            ' N, 無 and 0G mark the missing CD drive, video card and disks. AddressWidth 32 gives
            ' the 32-bit label.
            Assert.Equal("N", driver.Text("TextBox17"))
            Assert.Equal("無", driver.Text("TextBox9"))
            Assert.Equal("NO", driver.Text("TextBox10"))
            Assert.Equal("0G", driver.Text("TextBox6"))
            Assert.Equal("操作系统：32位", driver.Text("TextBox21"))
        End Using
    End Sub

    <Fact>
    Public Sub TheSoftwareListHasOneSortedRowPerNameWithoutUpdatesOrNamelessEntries()
        Using driver As New FormDriver()
            Dim rows = driver.Find(Of DataGridView)("DataGridView1").Rows.Cast(Of DataGridViewRow)()
            ' The assertion compares the whole sequence, so any extra row, such as a second copy
            ' of a name, fails it.
            Assert.Equal({"Alpha Tool", "Beta Editor"}, rows.Select(Function(r) CStr(r.Cells(0).Value)))
        End Using
    End Sub

    <Fact>
    Public Sub OfflineExportAppendsTheInsertsToTheHostsSqlFileOnceADepartmentIsChosen()
        Registry.LocalMachine.CreateSubKey(FormDriver.UninstallKey & "\c-reader").SetValue("Displayname", "Carol's Reader")
        Using driver As New FormDriver()
            Dim host As String = driver.Text("TextBox1")
            Dim script As String = Path.Combine(FormDriver.Folder, host & ".sql")
            File.Delete(script)
            driver.Click("Button7")
            Assert.Equal("选定部门选项后请重新操作", driver.Messages.Last())
            Assert.False(File.Exists(script))

            driver.Find(Of ComboBox)("ComboBox1").SelectedItem = "资讯科"
            driver.Click("Button7")
            Dim lines As String() = File.ReadAllLines(script)
            Assert.Equal(4, lines.Length)
            Assert.StartsWith("INSERT INTO YJB VALUES('资讯科','" & host & "','", lines(0))
            ' 17 separators mean 18 quoted values, the same 18 columns that the upload test reads
            ' back from YJB.
            Assert.Equal(17, Regex.Matches(lines(0), "','").Count)
            Assert.EndsWith("','XSJ99999')", lines(0))
            Dim today As String = Date.Now.ToString("yyyy-MM-dd")
            ' Each RJB line holds the software name, the short host name from Dns.GetHostName (not
            ' TextBox1's full name), today's date and the number.
            Assert.Equal("insert into RJB VALUES('Alpha Tool','" & Net.Dns.GetHostName() & "','" & today & "','XSJ99999')", lines(1))
            Assert.StartsWith("insert into RJB VALUES('Beta Editor',", lines(2))
            Assert.StartsWith("insert into RJB VALUES('Carol''s Reader',", lines(3))
            Assert.EndsWith(host & ".sql导出成功", driver.Text("Label12"))
        End Using
    End Sub

    <Fact>
    Public Sub TheUsbSwitchSetsUsbStorageOnAndOffBehindTheUnlockCode()
        ' The lambda reopens the key on each call, so it sees what the form has written since.
        Dim usbStart = Function() Registry.LocalMachine.OpenSubKey(FormDriver.UsbKey).GetValue("Start")
        Registry.LocalMachine.CreateSubKey(FormDriver.UsbKey).SetValue("Start", 4)
        Using driver As New FormDriver()
            Assert.Equal("NO", driver.Text("TextBox10"))
            ' A wrong code shows the failure message and leaves Button11 hidden.
            driver.Click("Button10", "1")
            Assert.Equal("操作失敗，请咨询系统管理员", driver.Messages.Last())
            Assert.False(driver.Find(Of Button)("Button11").Visible)

            ' On a fresh start 999 is accepted. Button10 turns into the enable button and Button11
            ' appears.
            driver.Click("Button10", "999")
            Assert.Equal("开启", driver.Text("Button10"))
            Assert.True(driver.Find(Of Button)("Button11").Visible)
            ' The second click needs no code and sets Start to 3, which enables USB storage.
            driver.Click("Button10")
            Assert.Equal(3, usbStart())
            Assert.Equal("OK", driver.Text("TextBox10"))
            Assert.Equal("已开启USB读取权限", driver.Text("Label12"))

            ' Button11 sets Start back to 4 and the box back to NO.
            driver.Click("Button11")
            Assert.Equal(4, usbStart())
            Assert.Equal("NO", driver.Text("TextBox10"))
            Assert.Equal("已关闭USB读取权限", driver.Text("Label12"))
        End Using
    End Sub
End Class
