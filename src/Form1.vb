' Collects hardware and installed-software details of the local Windows machine into the form's
' text boxes and grid, using WMI and the registry, and stores them in a SQL Server database whose
' connection settings are read from an ini file in the startup folder. On load the settings are
' read and the timer is started. Its first tick fetches the current inspection number. If the
' server answered, the tick registers the host, reads its upload flag, collects the data and
' uploads it. If not, it only collects the data and offers a .sql export instead. The methods
' share state mostly through the text boxes and the fields bh, Stat, pwdset and pwdtype, so
' collection must finish before any upload or export reads those boxes. A numeric password from
' the ini gates the settings panel, manual upload, new inspection numbers and the USB switch.
Imports SetIni
Imports System.Management
Imports System.IO
Imports Microsoft.Win32
Imports System.Data.SqlClient
Public Class Form1
    ''' <summary>
    ''' myConn and cmdData are shared by GetInspectionNumber, rjb and Button6. Each of them assigns
    ''' a fresh instance before use, so no state carries over between callers.
    ''' </summary>
    Dim myConn As SqlConnection
    Dim cmdData As SqlCommand
    ''' <summary>
    ''' Paired with initVector in every pwd.RijndaelEnhanced call in this form, both when the ini is
    ''' read on load and when values are written back.
    ''' </summary>
    Dim passPhrase As String = "CHANGE_ME_PASSPHRASE"
    Dim initVector As String = "PLACEHOLDER_IV16"
    ''' <summary>
    ''' Numeric maintenance password from the ini key PwdSet. It is 999 when the decrypted value is
    ''' empty. Every password prompt compares the typed text against it.
    ''' </summary>
    Dim pwdset As Integer
    ''' <summary>
    ''' Becomes True after the first correct password and is never reset. One successful prompt
    ''' therefore unlocks every gated button until the program closes.
    ''' </summary>
    Dim pwdtype As Boolean = False
    ''' <summary>
    ''' Status text of the last USB controller returned by usb(), for example "OK". RegToRunUSB uses
    ''' it to decide what TextBox10 shows.
    ''' </summary>
    Dim usbStatus As String
    ''' <summary>
    ''' Start value of the USBSTOR service as read by usb(), held as text, for example "3".
    ''' </summary>
    Dim usbStorStart As String
    ''' <summary>
    ''' Current inspection number in the form "XSJ" plus digits. GetInspectionNumber sets it,
    ''' offline mode fixes it at XSJ99999, and Button6 increments it.
    ''' </summary>
    Dim bh As String
    ''' <summary>
    ''' True only when GetInspectionNumber finished without an exception. Timer1_Tick uses it to
    ''' choose between the online path and the export-only path.
    ''' </summary>
    Dim Stat As Boolean

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any failing statement, such as a missing ini or a failed DNS lookup, is skipped. The
        ' remaining settings still load, and the affected box keeps its designer value.
        On Error Resume Next
        ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox1.Text = "请选择部门"
        ' The host name here comes from a DNS lookup, while rjb and getSoftwareList call
        ' Dns.GetHostName directly.
        Dim MyHost As System.Net.IPHostEntry = System.Net.Dns.GetHostByName(System.Net.Dns.GetHostName)
        TextBox1.Text = MyHost.HostName
        TextBox7.Text = My.Computer.Info.OSFullName
        TextBox8.Text = Environment.UserName

        ' Shows True or False. This text is uploaded as the COM column.
        TextBox20.Text = SerialPort1.IsOpen
        TextBox21.Text = "操作系统：" & GetOSBit() & "位"
        ' The ini path is built from the executable's folder, not from the working directory shown
        ' in Label12.
        Dim strIniFile As String = Application.StartupPath & "\set XJ.ini"
        TextBox11.Text = GetINI("Result", "ServerStr", "", strIniFile)
        TextBox14.Text = GetINI("Result", "DataBaseStr", "", strIniFile)
        TextBox12.Text = GetINI("Result", "IdStr", "", strIniFile)
        ' Both values are stored encrypted with the passPhrase/initVector pair. Button9 and Button12
        ' encrypt with the same pair, so changing either one makes existing ini values unreadable.
        TextBox13.Text = pwd.RijndaelEnhanced.Decryption(GetINI("Result", "PwdStr", "", strIniFile), passPhrase, initVector)
        TextBox24.Text = pwd.RijndaelEnhanced.Decryption(GetINI("Result", "PwdSet", "", strIniFile), passPhrase, initVector)
        ' An empty value gives 999. A non-numeric value throws during the conversion, the
        ' assignment is skipped under On Error Resume Next, and pwdset keeps its default of 0.
        If TextBox24.Text.Length > 0 Then pwdset = TextBox24.Text Else pwdset = 999
        Dim bmstr As String = GetINI("Result", "BM", "", strIniFile)
        ' An empty BM value splits into one empty string, so the list then holds a single blank
        ' department.
        Dim bmArr() As String = bmstr.Split(","c)
        ComboBox1.Items.Clear()
        For i As Integer = 0 To bmArr.Count() - 1
            ComboBox1.Items.Add(bmArr(i))
        Next
        ' The upload and export handlers compare ComboBox1.Text with this prompt text to detect
        ' that no department has been chosen.
        ComboBox1.Text = "请选择部门"
        ' The first collection runs one second after load, so the form is already visible while
        ' the WMI queries run.
        Timer1.Interval = 1000
        Timer1.Enabled = True
        Label12.Text = "程序路径：" & Environment.CurrentDirectory & ""
    End Sub
    ''' <summary>
    ''' Fills every hardware box and the software grid. printer() is not called here. BaseBoard
    ''' fills TextBox22, which is uploaded as the ZB column.
    ''' </summary>
    Sub open()

        cpu()
        monitor()
        drive()

        video()
        NC()
        usb()
        CDROM()
        BaseBoard()
        mac()
        getSoftwareList()

    End Sub
    ''' <summary>
    ''' Reads AddressWidth of each processor and keeps the last one, so a 64-bit OS yields 64 and
    ''' TextBox21 shows "操作系统：64位". With no processors the buffer stays empty, Integer.Parse throws,
    ''' and the catch returns 32.
    ''' </summary>
    Public Shared Function GetOSBit() As Integer
        Try
            Dim buffer As String = String.Empty
            Dim connOptions As New ConnectionOptions()
            Dim scope As New ManagementScope("\\localhost", connOptions)
            Dim query As New ObjectQuery("select AddressWidth from Win32_Processor")
            Dim search As New ManagementObjectSearcher(scope, query)
            Dim objs As ManagementObjectCollection = search.Get()
            For Each mObj As ManagementObject In objs
                buffer = mObj("AddressWidth").ToString()
            Next
            Return Integer.Parse(buffer)
        Catch e As Exception
            Console.WriteLine(e.ToString())
            Return 32
        End Try
    End Function
    ''' <summary>
    ''' Collects DisplayName values from the Uninstall keys in three places: the 64-bit and 32-bit
    ''' views of LocalMachine, and CurrentUser. Each view has its own Try, so an exception stops
    ''' only the remaining entries of that view and the other views are still read.
    ''' </summary>
    Private Sub getSoftwareList()
        Dim dt As New DataTable
        dt.Columns.Add("mc")
        dt.Columns.Add("PC")
        dt.Columns.Add("time")

        dt.Clear() '清空

        Try ''遍历64位注册表项 

            Dim regKey64 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)

            Dim regKey64Sub = regKey64.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\") ''遍历 64位key

            For Each keyName As String In regKey64Sub.GetSubKeyNames

                Dim subKey = regKey64.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" & keyName)

                ' GetValue returns Nothing when a subkey has no Displayname. InStr and Len treat
                ' Nothing as an empty string, so Len is 0 and no row is added.
                Dim strDisplayname As String = subKey.GetValue("Displayname")

                Dim dr As DataRow
                ' A row is created for every subkey, but it is added only when it passes the
                ' filter below.
                dr = dt.NewRow '添加到记录表 dt

                ' Skips names that contain "(KB", such as update entries, and names that are
                ' empty.
                If InStr(strDisplayname, "(KB") = 0 And Len(strDisplayname) > 0 Then

                    dr("mc") = strDisplayname
                    ' The host name and date columns are filled, but the query at the end keeps
                    ' only mc.
                    dr("PC") = System.Net.Dns.GetHostName
                    dr("time") = Format(Now, "yyyy-MM-dd")
                    dt.Rows.Add(dr)

                Else
                End If
                subKey.Close()


            Next

        Catch
        End Try


        Try ''遍历32位注册表项

            Dim regKey32 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)

            Dim regKey32Sub = regKey32.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\")

            For Each keyName As String In regKey32Sub.GetSubKeyNames

                Dim subKey = regKey32.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" & keyName)

                Dim strDisplayname As String = subKey.GetValue("Displayname")

                Dim dr As DataRow
                dr = dt.NewRow '添加到记录表 dt

                If InStr(strDisplayname, "(KB") = 0 And Len(strDisplayname) > 0 Then

                    dr("mc") = strDisplayname
                    dr("PC") = System.Net.Dns.GetHostName
                    dr("time") = Format(Now, "yyyy-MM-dd")
                    dt.Rows.Add(dr)

                Else
                End If
                subKey.Close()
            Next


        Catch
        End Try


        Try ''遍历32位用户注册表项

            ' CurrentUser has no separate 32-bit and 64-bit views here, so the Default view is
            ' used.
            Dim regUserKey32 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.CurrentUser, Microsoft.Win32.RegistryView.Default)

            Dim regKeyUser32Sub = regUserKey32.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\")

            For Each keyName As String In regKeyUser32Sub.GetSubKeyNames

                Dim subKey = regUserKey32.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" & keyName)

                Dim strDisplayname As String = subKey.GetValue("Displayname")
                Dim dr As DataRow
                dr = dt.NewRow '添加到记录表 dt

                If InStr(strDisplayname, "(KB") = 0 And Len(strDisplayname) > 0 Then

                    dr("mc") = strDisplayname
                    dr("PC") = System.Net.Dns.GetHostName
                    dr("time") = Format(Now, "yyyy-MM-dd")
                    dt.Rows.Add(dr)

                Else
                End If
                subKey.Close()
            Next


        Catch
        End Try

        ' Grouping by mc leaves one row per distinct name, sorted by name. For example, a program
        ' registered in both the 64-bit and 32-bit views appears once. Only mc is projected, so
        ' the grid has a single column, which rjb and Button7 read as Cells(0).
        Dim records = From dataRows In dt _
                    Let mc = dataRows.Field(Of String)("mc") _
                    Order By mc _
                    Group dataRows By mc Into Data = Group _
                    Select New With {mc}
        ' The grid binds to the mc property of the anonymous objects.
        DataGridView1.DataSource = records.ToArray


        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells


    End Sub
    ''' <summary>
    ''' Reads the name of processor 0 only and removes every space. For example, "Intel(R) Core(TM)
    ''' i5" becomes "Intel(R)Core(TM)i5". Any failure, including a missing key, shows "N".
    ''' </summary>
    Sub cpu()    '获取CPU信息函数
        Try
            Dim objReg As RegistryKey
            objReg = Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\System\CentralProcessor\0")
            TextBox3.Text = Replace(objReg.GetValue("ProcessorNameString"), " ", "")

        Catch
            TextBox3.Text = "N"
        End Try
    End Sub
    ''' <summary>
    ''' With several boards the last Product wins. A query failure shows "N", and no boards leaves
    ''' the box empty.
    ''' </summary>
    Sub BaseBoard()
        Dim bb As New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_BaseBoard")
        Me.TextBox22.Text = ""
        Try
            For Each info As ManagementObject In bb.Get()
                Me.TextBox22.Text = info("Product")
            Next
        Catch
            TextBox22.Text = "N"
        End Try
    End Sub
    ''' <summary>
    ''' Sums Size over all physical disks and shows the total in GiB. For example, 500107862016
    ''' bytes / 1024^3 = 465.76, which Convert.ToInt64 rounds to 466, giving "466G". A disk whose
    ''' Size is null adds 0.
    ''' </summary>
    Sub drive()    ' 这个是获取硬盘大小的方法

        Try


            Dim oDrive3 As ManagementBaseObject
            Dim dblsize As Decimal
            Dim oQuery3 As New SelectQuery("Win32_DiskDrive")
            Dim oSearcher3 As New ManagementObjectSearcher(oQuery3)

            ' '定义一个实例:
            For Each oDrive3 In oSearcher3.Get
                ' DoEvents keeps the form responsive between disks.
                System.Windows.Forms.Application.DoEvents()  ' 加上这个是为了及时更新界面
                dblsize += Convert.ToDecimal(oDrive3("Size"))
            Next  ' 依次接收容量

            ' 由于上面的容量是以字节（B）来计算的，所以对获取的数除以1024*1024*1024可以换算成G
            TextBox6.Text = Convert.ToInt64((dblsize / 1024 / 1024 / 1024)) & "G"    '换算成G来表示
            oSearcher3.Dispose()   '  要最后把这个实例注销掉，不然多次调用后会造成内存的大量消耗

        Catch
            TextBox6.Text = "N"
        End Try

    End Sub
    ''' <summary>
    ''' Joins the names of all video controllers with commas. If a controller's name is missing,
    ''' ToString throws and that step is skipped under On Error Resume Next.
    ''' </summary>
    Sub video() '获取显卡函数
        On Error Resume Next
        Dim oquery2 As New SelectQuery("Win32_VideoController")
        Dim osCheck2 As New ManagementObjectSearcher(oquery2)
        Dim i As Integer
        Dim x As String
        For Each oInfo2 As ManagementBaseObject In osCheck2.Get()
            i = i + 1
            If i = 1 Then
                x = oInfo2("name").ToString
            Else
                x = x & "," & oInfo2("name").ToString
            End If
        Next
        TextBox9.Text = x
        ' i counts controllers, so zero controllers shows "無" instead of an empty box.
        If i = 0 Then TextBox9.Text = "無"

        osCheck2.Dispose()

    End Sub
    Sub monitor() '获取显示器尺寸函数
        ' With several monitors the last one wins. A monitor without a PNPDeviceID throws and
        ' shows "N". With no monitors the box is left unchanged.
        Dim oSearcher As New ManagementObjectSearcher("select * from Win32_DesktopMonitor")
        Dim oInfo As ManagementObject
        Try

            For Each oInfo In oSearcher.Get
                ' The result starts just after the first backslash, and its length is that
                ' backslash's position minus one, which is the length of the first segment. For
                ' "DISPLAY\ABC1234\5&1", the backslash is at 8, so the result starts at 9 with
                ' length 7 and gives "ABC1234".
                TextBox5.Text = Mid(oInfo.Item("PNPDeviceID").ToString, InStr(1, oInfo.Item("PNPDeviceID").ToString, "\") + 1, InStr(2, oInfo.Item("PNPDeviceID").ToString, "\") - 1)
            Next
        Catch
            TextBox5.Text = "N"
        End Try

        oSearcher.Dispose()
    End Sub

    ''' <summary>
    ''' Adds up Capacity for the first four modules only; a fifth or later module is counted but not
    ''' added. The box is rewritten on every pass, so it ends with the full total.
    ''' </summary>
    Sub NC()  '这个是获取内存大小的函数
        Try
            Dim mos As ManagementObject
            Dim mojs As ManagementObjectSearcher


            Dim num, M1, M2, M3, M4, size4 As Integer


            mojs = New ManagementObjectSearcher("select * from Win32_PhysicalMemory")

            For Each mos In mojs.Get
                num = num + 1

                If num = 1 Then
                    ' The string is converted to a number for the division, and the result is
                    ' rounded into an Integer of MB. For example, an 8 GB module gives 8589934592
                    ' / 1048576 = 8192.
                    M1 = mos("Capacity").ToString / 1024 / 1024
                ElseIf num = 2 Then
                    M2 = mos("Capacity").ToString / 1024 / 1024
                ElseIf num = 3 Then
                    M3 = mos("Capacity").ToString / 1024 / 1024
                ElseIf num = 4 Then
                    M4 = mos("Capacity").ToString / 1024 / 1024
                End If

                size4 = M1 + M2 + M3 + M4

                ' At 1023 MB or more the total is shown in whole GB. For example, 16384 gives
                ' "16G", and 1023 gives 0.999, which is formatted as "1G". Below that, 512 gives
                ' "512MB".
                If size4 >= 1023 Then
                    Dim Mess As Double
                    Mess = size4 / 1024
                    TextBox4.Text = Mess.ToString("0") & "G"
                Else
                    TextBox4.Text = size4 & "MB"
                End If

            Next
            mojs.Dispose()
        Catch
            TextBox4.Text = "N"
        End Try


    End Sub
    ''' <summary>
    ''' TextBox10 first receives the status of the last USB controller. It is then overwritten with
    ''' "NO" unless the USBSTOR Start value is 3 (demand start). RegToRunUSB writes 3 and
    ''' RegToStopUSB writes 4 (disabled).
    ''' </summary>
    Sub usb()

        Try
            Dim usb As ManagementObject
            Dim serach As New ManagementObjectSearcher("select * from  win32_USBCONTROLLER")  '检查USB控制

            For Each usb In serach.Get
                usbStatus = usb("status").ToString

                TextBox10.Text = usbStatus

            Next

            serach.Dispose()


            Dim USBOpen As RegistryKey
            USBOpen = Registry.LocalMachine
            Dim lpSubKey As String = "SYSTEM\CurrentControlSet\Services\USBSTOR"
            Dim lpRegValueName As String = "Start"
            Dim newObj1 As RegistryKey ''新对象
            newObj1 = USBOpen.OpenSubKey(lpSubKey)  ' 获取注册表位置

            ' The registry value comes back as an Integer and is stored as text, for example "3".
            usbStorStart = newObj1.GetValue(lpRegValueName)    '获取注册表项目值


            newObj1.Close()

            ' Comparing the text with a number converts it, so "3" matches.
            If usbStorStart = 3 Then

            Else

                TextBox10.Text = "NO"

            End If


        Catch ex As Exception
            ' The exception is rethrown, so a missing USBSTOR key stops open() here, and CDROM,
            ' BaseBoard, mac and getSoftwareList do not run.
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Shows the Caption of the last CD-ROM drive. It shows "N" when there are none and "坏" when
    ''' the query itself fails.
    ''' </summary>
    Sub CDROM() '获取光驱信息函数
        Dim ss As Integer

        Dim searcher As New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_CDROMDrive")

        Try
            For Each queryObj As ManagementObject In searcher.Get()
                TextBox17.Text = queryObj("Caption")
                ss = ss + 1
            Next
            If ss = 0 Then TextBox17.Text = "N"
        Catch
            TextBox17.Text = "坏"
        End Try
        searcher.Dispose()
    End Sub
    ''' <summary>
    ''' For each IP-enabled adapter, collects the first IP address and the MAC address into
    ''' comma-joined lists. A null IPAddress or MACAddress makes that step fail, and it is skipped.
    ''' </summary>
    Sub mac()
        On Error Resume Next
        Dim query11 As New ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration")
        TextBox19.Text = ""
        Dim ipOut As String = "", macOut As String = ""
        For Each oOut As ManagementObject In query11.Get
            If CBool(oOut("IPEnabled")) Then
                If ipOut.TrimStart(",").IndexOf(oOut("IPAddress")(0)) = -1 Then ipOut += "," & oOut("IPAddress")(0)
                If macOut.TrimStart(",").IndexOf(oOut("MACAddress")) = -1 Then macOut += "," & oOut("MACAddress")
            End If
        Next

        ' Every entry was appended with a leading comma, so the first comma is removed here.
        TextBox2.Text = ipOut.TrimStart(",")
        TextBox19.Text = macOut.TrimStart(",")


    End Sub
    ''' <summary>
    ''' Writes the names of up to six printers into TextBox22, the same box BaseBoard fills. Network
    ''' printers (names containing "\\") and names containing "Microsoft" are excluded.
    ''' </summary>
    Sub printer() '获取打印机信息

        On Error Resume Next
        Dim SelectQuery As New Management.SelectQuery("Win32_Printer")
        Dim SearchProcedure As New Management.ManagementObjectSearcher(SelectQuery)
        Dim Report As Management.ManagementBaseObject
        Dim ss As Integer
        Dim sb As String
        Dim sb1 As String
        Dim sb2 As String
        Dim sb3 As String
        Dim sb4 As String

        For Each Report In SearchProcedure.Get
            System.Windows.Forms.Application.DoEvents()

            ss = ss + 1

            If InStr(Report.Item("name").ToString, "\\") > 0 Or InStr(Report.Item("name").ToString, "Microsoft") > 0 Then
                ' An excluded printer resets the counter. The next printer is then stored as the
                ' first again, so the box holds the printers that follow the last excluded one.
                ss = 0
            End If

            If ss = 1 Then
                sb = Report.Item("name").ToString
                TextBox22.Text = sb
            End If

            If ss = 2 Then
                sb1 = Report.Item("name").ToString
                TextBox22.Text = sb & "," & sb1
            End If

            If ss = 3 Then
                sb2 = Report.Item("name").ToString
                TextBox22.Text = sb & "," & sb1 & "," & sb2
            End If

            If ss = 4 Then
                sb3 = Report.Item("name").ToString
                TextBox22.Text = sb & "," & sb1 & "," & sb2 & "," & sb3
            End If

            If ss = 5 Then
                sb4 = Report.Item("name").ToString
                TextBox22.Text = sb & "," & sb1 & "," & sb2 & "," & sb3 & "," & sb4
            End If

            If ss = 6 Then
                Dim sb5 As String
                sb5 = Report.Item("name").ToString
                TextBox22.Text = sb & "," & sb1 & "," & sb2 & "," & sb3 & "," & sb4 & "," & sb5
            End If

        Next
        ' The literal "Flase" appears when the final printer was excluded or when there are no
        ' printers.
        If ss = 0 Then TextBox22.Text = "Flase"

        SearchProcedure.Dispose()
    End Sub

    ''' <summary>
    ''' Toggles the settings panel with no password check.
    ''' </summary>
    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click

        If Panel1.Visible = True Then
            Panel1.Visible = False
        ElseIf Panel1.Visible = False Then
            Panel1.Visible = True
        End If

    End Sub

    Private Sub Panel1_DoubleClick(sender As Object, e As EventArgs) Handles Panel1.DoubleClick
        Panel1.Visible = False
    End Sub


    ''' <summary>
    ''' Closing the panel never asks for a password. Opening it asks once per session, after which
    ''' pwdtype lets it toggle freely.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Button3.Text = "关闭设置模块" Then
            Panel1.Visible = False
            Button3.Text = "搭建巡检数据库"
        Else
            If pwdtype = True Then
                If Panel1.Visible = True Then
                    Panel1.Visible = False
                    Button3.Text = "搭建巡检数据库"
                Else
                    Panel1.Visible = True
                    Button3.Text = "关闭设置模块"
                End If
            Else
                Dim ss As String
                ' InputBox returns an empty string on Cancel, and IsNumeric rejects it.
                ss = InputBox("主人请输入密码" + vbNewLine + "若不是我的主人，请不要隨意操作謝謝！", "维护密码锁.....", "")
                If Not IsNumeric(ss) Then
                    MsgBox("操作失敗，请喊芝麻开门")
                Else

                    ' Comparing the string with the Integer converts the string to a number, so
                    ' "0123" matches a password of 123.
                    If ss <> pwdset Then
                        MsgBox("操作失敗，请咨询系统管理员")
                    Else
                        If Panel1.Visible = True Then
                            Panel1.Visible = False
                            Button3.Text = "搭建巡检数据库"
                        Else
                            Panel1.Visible = True
                            Button3.Text = "关闭设置模块"
                        End If
                        pwdtype = True
                    End If

                End If
            End If

        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer is stopped immediately, so each enabling causes exactly one pass. Button9
        ' re-enables it to run the whole pass again.
        Timer1.Enabled = False


        ' Must run first because it sets Stat and bh, which everything below depends on.
        GetInspectionNumber()

        ' Online order matters: RegisterHost registers the host, ReadUploadFlag reads its upload
        ' flag into Label24, open fills the text boxes, and only then do UploadHardwareOnStart and
        ' UpdateUploadFlag upload from those boxes.
        If Stat = True Then
            RegisterHost()
            ReadUploadFlag()
            open()
            UploadHardwareOnStart()
            UpdateUploadFlag()
            Button4.Visible = True
            Button7.Visible = False
            Me.Text = "软硬件巡检系统 For 4.0 - - ->>>当前巡检编号：" & bh
            Button6.Enabled = True
        Else
            MsgBox("服务器连接超时或不在线.切换成巡检数据导出模式" & vbNewLine & "或点击搭建巡检数据库查看配置是否正确")
            ' Offline mode still collects everything so that Button7 can export it.
            open()

            Button4.Visible = False
            Button7.Visible = True

            ' Offline exports are written under this fixed number.
            bh = "XSJ99999"
            Me.Text = "软硬件巡检系统 For 4.0 - - ->>>当前巡检编号： " & bh

        End If

        ' Label31 counts one down per pass, for example "3" becomes 2. When it reaches "0" it is
        ' replaced with "执行完毕", and then it stops changing.
        If Label31.Text = "0" Then Label31.Text = "执行完毕"
        If Label31.Text <> "执行完毕" Then
            Label31.Text = CDbl(Label31.Text) - 1
        End If

    End Sub


    ''' <summary>
    ''' Connects to msdb with the configured server and login and creates the database named in
    ''' TextBox14. Only errors raised while running the statement are caught. Those errors append
    ''' the statement to CreateDataBase.sql so it can be run by hand.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click ''创建数据库
        Dim cnStr As String = "Data Source=" & TextBox11.Text & ";Initial Catalog=msdb;User Id=" & TextBox12.Text & ";Password=" & TextBox13.Text & ";"
        Dim con As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        con = New SqlConnection(cnStr)
        If (con.State <> ConnectionState.Open) Then


            con.Open()
        End If
        ' Both files are placed in d:\ and named after the database. Sizes are in MB: the data
        ' file is fixed at 5, and the log starts at 5 and grows by 1 up to 20.
        Dim strSql1 As String = "CREATE DATABASE " & TextBox14.Text & " ON PRIMARY (Name=MyDataBase_data, filename = 'd:\" & TextBox14.Text & ".mdf', size=5,maxsize=5, filegrowth=10%) log on(name=" & TextBox14.Text & "_log, filename='d:\" & TextBox14.Text & ".ldf',size=5,maxsize=20,filegrowth=1)"
        cmd = New SqlCommand(strSql1, con)
        Try
            cmd.ExecuteNonQuery()
            Label22.Text = "提示：数据库创建成功"
        Catch ex As SqlException
            Label22.Text = "提示：数据库创建失败"
            MessageBox.Show(ex.Message)

            '创建SQL文件在运行目录  
            Dim strPath As String = Application.StartupPath & "\CreateDataBase.sql"
            If Not File.Exists(strPath) Then
                '文件不存在
                Dim sw As StreamWriter = File.CreateText(strPath)
                sw.Flush()
                sw.Close()
            End If
            Dim sw2 As StreamWriter = File.AppendText(strPath)
            sw2.WriteLine(strSql1)
            sw2.Flush()
            sw2.Close()
            Label12.Text = strPath & "导出成功"
        End Try
        con.Dispose()
        con.Close()
    End Sub


    ''' <summary>
    ''' Creates four tables named by the settings boxes. TextBox18 holds one row per host with its
    ''' upload flag. TextBox15 holds software rows. TextBox16 holds the 18 hardware columns.
    ''' TextBox23 holds the inspection numbers.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click '创建数据表
        Dim cnStr As String = "Data Source=" & TextBox11.Text & ";Initial Catalog=" & TextBox14.Text & ";User Id=" & TextBox12.Text & ";Password=" & TextBox13.Text & ";"
        Dim con As SqlConnection = Nothing
        Dim com As SqlCommand = Nothing
        Dim com2 As SqlCommand = Nothing
        Dim com3 As SqlCommand = Nothing
        Dim com4 As SqlCommand = Nothing
        Dim strSql1 As String = "CREATE TABLE " & TextBox18.Text & "(PCName varCHAR(100) CONSTRAINT PCName PRIMARY KEY,myValues bit)"
        Dim strSql2 As String = "CREATE TABLE " & TextBox15.Text & "(MYRJ varCHAR(255),PC varCHAR(50),RQ smalldatetime,Bh varCHAR(25))"
        Dim strSql3 As String = "CREATE TABLE " & TextBox16.Text & "(Bm varCHAR(10) not null,PCNames varCHAR(100),Xt varCHAR(100),PCworker varCHAR(50),IP varCHAR(100),CPU varCHAR(100),ZB varCHAR(100),NC varCHAR(50),XSQ varCHAR(50),YP varCHAR(100),XK varCHAR(100),USB varCHAR(50),CDROM varCHAR(100),MAC varCHAR(100),COM varCHAR(50),Bz varCHAR(100),RQ smalldatetime,Bh varCHAR(25))"
        ' Id is an identity column, so GetInspectionNumber and Button6 insert only Bh and RQ and
        ' the server fills Id.
        Dim strSql4 As String = "CREATE TABLE  " & TextBox23.Text & " ( Bh varCHAR(25) CONSTRAINT Bh PRIMARY KEY,RQ smalldatetime,Id int identity(1,1))"

        Try
            con = New SqlConnection(cnStr)
            If (con.State <> ConnectionState.Open) Then


                con.Open()
            End If

            com = New SqlCommand(strSql1, con)
            com2 = New SqlCommand(strSql2, con)
            com3 = New SqlCommand(strSql3, con)
            com4 = New SqlCommand(strSql4, con)

            ' The statements run in order, and the first failure stops the rest. The catch still
            ' writes all four statements to CreateTable.sql, whichever ones had already succeeded.
            com.ExecuteNonQuery()
            com2.ExecuteNonQuery()
            com3.ExecuteNonQuery()
            com4.ExecuteNonQuery()

            Label22.Text = "提示：数据表创建成功"
        Catch ex As SqlException
            Label22.Text = "提示：数据表创建失败"
            MessageBox.Show(ex.Message)
            '创建SQL文件
            Dim strPath As String = Application.StartupPath & "\CreateTable.sql"
            If Not File.Exists(strPath) Then
                '文件不存在
                Dim sw As StreamWriter = File.CreateText(strPath)
                sw.Flush()
                sw.Close()
            End If
            Dim sw2 As StreamWriter = File.AppendText(strPath)
            sw2.WriteLine(strSql1 & vbNewLine & strSql2 & vbNewLine & strSql3 & vbNewLine & strSql4)
            sw2.Flush()
            sw2.Close()
            Label12.Text = strPath & "导出成功"
        End Try

        con.Dispose()
        con.Close()
    End Sub

    ''' <summary>
    ''' Runs only when Label23 reads 1. It adds this host to the TextBox18 table with its flag at 0.
    ''' If the host already exists, the primary-key violation is skipped under On Error Resume Next.
    ''' </summary>
    Sub RegisterHost() '判断是否第一次运行
        On Error Resume Next
        If CDbl(Label23.Text) = 1 Then
            '准备连接字符串  
            Dim cnStr As String = "Data Source=" & TextBox11.Text & ";Initial Catalog=" & TextBox14.Text & ";User Id=" & TextBox12.Text & ";Password=" & TextBox13.Text & ";"
            Dim con As SqlConnection = Nothing
            Dim cmd As SqlCommand = Nothing

            '用SqlConnection生成一个连接实例  
            con = New SqlConnection(cnStr)
            If (con.State <> ConnectionState.Open) Then


                con.Open()
            End If

            Dim strSql1 As String = "INSERT INTO " & TextBox18.Text & " VALUES(@p0,'0')"

            '用SqlCommand生成一个sql命令实例  
            cmd = New SqlCommand(strSql1, con)
            AddValues(cmd, TextBox1.Text)


            cmd.ExecuteNonQuery()
            '关闭连接  
            con.Dispose()
            con.Close()
        End If

    End Sub
    ''' <summary>
    ''' When Label23 is 1, inserts a full hardware row. When it is greater than 1, updates the
    ''' existing rows for this host.
    ''' </summary>
    Sub UploadHardwareOnStart() '上传硬件信息
        On Error Resume Next
        ' CBool("0") is False, which equals 0, so this runs when ReadUploadFlag() found the host
        ' not yet marked, or on a first run.
        If CBool(Label24.Text) = 0 Or CDbl(Label23.Text) = 1 Then
            '准备连接字符串  
            Dim cnStr As String = "Data Source=" & TextBox11.Text & ";Initial Catalog=" & TextBox14.Text & ";User Id=" & TextBox12.Text & ";Password=" & TextBox13.Text & ";"
            Dim con As SqlConnection = Nothing
            Dim cmd As SqlCommand = Nothing
            '用SqlConnection生成一个连接实例  
            con = New SqlConnection(cnStr)
            If (con.State <> ConnectionState.Open) Then


                con.Open()
            End If

            If CDbl(Label23.Text) = 1 Then
                Dim strSql As String = "INSERT INTO " & TextBox16.Text & " VALUES(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,@p14,@p15,@p16,@p17)"
                cmd = New SqlCommand(strSql, con)
                AddValues(cmd, HardwareRow())
                cmd.ExecuteNonQuery()
            ElseIf CDbl(Label23.Text) > 1 Then
                ' The parameter numbers do not follow the column order: @p15 is Xt, @p13 is RQ,
                ' and @p14 is the host name used in the WHERE clause. Bm, ZB and Bh are not
                ' changed. Every row for the host is updated, whatever its Bh.
                Dim strSql2 As String = "update " & TextBox16.Text & " set pcnames=@p0,Xt=@p15,PCWORKER=@p1,IP=@p2,CPU=@p3,NC=@p4,XSQ=@p5,YP=@p6,XK=@p7,USB=@p8,CDROM=@p9,MAC=@p10,COM=@p11,Bz=@p12,RQ=@p13 where pcnames=@p14"
                cmd = New SqlCommand(strSql2, con)
                AddValues(cmd, TextBox1.Text, TextBox8.Text, TextBox2.Text, TextBox3.Text, TextBox4.Text, TextBox5.Text, TextBox6.Text, TextBox9.Text, TextBox10.Text, TextBox17.Text, TextBox19.Text, TextBox20.Text, TextBox21.Text, Format(Now, "yyyy-MM-dd"), TextBox1.Text, TextBox7.Text)
                cmd.ExecuteNonQuery()
            End If

            '关闭连接  
            con.Dispose()
            con.Close()
        End If

    End Sub
    ''' <summary>
    ''' Counts this host's hardware rows dated today and stores the result in the TextBox18 flag
    ''' table.
    ''' </summary>
    Sub UpdateUploadFlag() '更新是否上传
        On Error Resume Next
        '准备连接字符串  
        Dim cnStr As String = "Data Source=" & TextBox11.Text & ";Initial Catalog=" & TextBox14.Text & ";User Id=" & TextBox12.Text & ";Password=" & TextBox13.Text & ";"
        Dim con As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim cmd2 As New SqlCommand
        '用SqlConnection生成一个连接实例  
        con = New SqlConnection(cnStr)
        Dim dt As New DataTable
        Dim da As New SqlDataAdapter

        If (con.State <> ConnectionState.Open) Then


            con.Open()
        End If

        Dim _sql As String = "select * from " & TextBox16.Text & " where RQ=@p1 and PCNames=@p0"
        cmd2.CommandText = _sql
        cmd2.Connection = con
        ' Parameter names are bound by name, so @p0 is the host and @p1 is the date, even though
        ' the SQL text uses @p1 first.
        AddValues(cmd2, TextBox1.Text, Format(Now, "yyyy-MM-dd"))
        da.SelectCommand = cmd2
        dt.Clear()
        da.Fill(dt)

        ' The string "1" is converted to a number, so the flag becomes 1 only when more than one
        ' row matches. One row today gives 0.
        If dt.Rows.Count > "1" Then
            Dim strSql11 As String = "update " & TextBox18.Text & " set myValues='1' where PCName=@p0"
            cmd = New SqlCommand(strSql11, con)
            AddValues(cmd, TextBox1.Text)
            cmd.ExecuteNonQuery()
        Else
            Dim strSql11 As String = "update " & TextBox18.Text & " set myValues='0' where PCName=@p0"
            cmd = New SqlCommand(strSql11, con)
            AddValues(cmd, TextBox1.Text)
            cmd.ExecuteNonQuery()
        End If

        '关闭连接  
        con.Dispose()
        con.Close()


    End Sub
    ''' <summary>
    ''' Reads the highest Bh from the TextBox23 table into bh. Any exception, including an
    ''' unreachable server, lands in the catch and sets Stat to False.
    ''' </summary>
    Sub GetInspectionNumber() '更新获取编号
        Dim ucon As SqlConnection = Nothing
        Try
            Dim strCnn As String, Com As New SqlCommand
            Dim Dr As SqlDataReader
            strCnn = "Data Source=" & TextBox11.Text & ";Initial Catalog=" & TextBox14.Text & ";User Id=" & TextBox12.Text & ";Password=" & TextBox13.Text & ";"
            ucon = New SqlConnection(strCnn)
            ucon.Open()
            ' max on a varchar compares text, which orders "XSJ10009" below "XSJ10010" because the
            ' numbers have the same length.
            Com.CommandText = "select  max(bh) as bh from " & TextBox23.Text & ""
            Com.Connection = ucon

            Dr = Com.ExecuteReader()
            Dr.Read()
            ' When the table is empty, max returns NULL, and appending "" turns it into an empty
            ' string.
            bh = Dr("bh") & ""


            ' In VB an empty string equals Nothing, so an empty table takes this branch.
            If bh = Nothing Then
                ' Seeds the table with the first number, using a second connection while the
                ' reader is still open on ucon.
                bh = "XSJ10001"
                Dim sqlstring As String = "insert into " & TextBox23.Text & " values('" & bh & "','" & Format(Now, "yyyy-MM-dd") & "')"

                myConn = New SqlClient.SqlConnection(strCnn)

                myConn.Open()


                cmdData = New SqlCommand(sqlstring, myConn)


                cmdData.ExecuteNonQuery()

                myConn.Close()
            Else
                bh = Dr("bh")

            End If


            ucon.Dispose()
            ucon.Close()

            ' This line is reached only if every step above succeeded.
            Stat = True
        Catch
            If ucon IsNot Nothing Then ucon.Close()
            Stat = False
        End Try


    End Sub

    ''' <summary>
    ''' Skipped on a first run, when Label23 is "1". Otherwise it puts this host's flag into
    ''' Label24, which UploadHardwareOnStart tests.
    ''' </summary>
    Sub ReadUploadFlag() '读取检查状态
        On Error Resume Next
        If Label23.Text <> "1" Then


            '准备连接字符串  
            Dim cnStr As String = "Data Source=" & TextBox11.Text & ";Initial Catalog=" & TextBox14.Text & ";User Id=" & TextBox12.Text & ";Password=" & TextBox13.Text & ";"
            Dim con As SqlConnection = Nothing
            Dim cmd As SqlCommand = Nothing


            con = New SqlConnection(cnStr)
            If (con.State <> ConnectionState.Open) Then

                con.Open()
            End If

            Dim strSql1 As String = "select myValues from " & TextBox18.Text & " where PCname= @p0"

            cmd = New SqlCommand(strSql1, con)
            AddValues(cmd, TextBox1.Text)


            ' This runs the SELECT once and discards the result. The ExecuteScalar below runs it
            ' again to get the value.
            cmd.ExecuteNonQuery()


            ' The bit column comes back as a Boolean, so the label reads "True" or "False". With
            ' no row for the host it reads empty.
            Label24.Text = cmd.ExecuteScalar
            con.Dispose()
            con.Close()
        End If



    End Sub

    Private Sub AddValues(cmd As SqlCommand, ParamArray values() As Object)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, If(values(i), ""))
        Next
    End Sub

    ''' <summary>
    ''' Doubles every single quote for the text export, so "it's" becomes "it''s". Nothing becomes
    ''' an empty string.
    ''' </summary>
    Private Function SqlText(value As Object) As String
        Return Replace(value & "", "'", "''")
    End Function

    ' The values of this host's YJB row, in the column order from Button2: Bm, PCNames, Xt,
    ' PCworker, IP, CPU, ZB, NC, XSQ, YP, XK, USB, CDROM, MAC, COM, Bz, RQ, Bh. The start-up
    ' upload, yjb and the export in Button7 all write this row.
    Private Function HardwareRow() As Object()
        ' The date is passed as yyyy-MM-dd text, and the server converts it for the smalldatetime
        ' RQ column.
        Return {ComboBox1.Text, TextBox1.Text, TextBox7.Text, TextBox8.Text, TextBox2.Text, TextBox3.Text, TextBox22.Text, TextBox4.Text, TextBox5.Text, TextBox6.Text, TextBox9.Text, TextBox10.Text, TextBox17.Text, TextBox19.Text, TextBox20.Text, TextBox21.Text, Format(Now, "yyyy-MM-dd"), bh}
    End Function

    ''' <summary>
    ''' Replaces this host's software rows for the current inspection number: it deletes them, then
    ''' inserts one row per grid row. Uploading twice under the same number therefore leaves no
    ''' duplicates. There is no transaction, so a failure partway keeps the rows already inserted.
    ''' </summary>
    Sub rjb() '软件 日期

        Dim cnStr As String = "Data Source=" & TextBox11.Text & ";Initial Catalog=" & TextBox14.Text & ";User Id=" & TextBox12.Text & ";Password=" & TextBox13.Text & ";"
        myConn = New SqlClient.SqlConnection(cnStr)

        Try         '建立与数据库连接.
            myConn.Open()
            Dim sqlstring1 As String

            sqlstring1 = "delete from " & TextBox15.Text & " where Bh = @p0 and PC = @p1"
            cmdData = New SqlCommand(sqlstring1, myConn)
            AddValues(cmdData, bh, System.Net.Dns.GetHostName)

            cmdData.ExecuteNonQuery()

            For i = 0 To DataGridView1.Rows.Count - 1
                Dim ss As String = "insert into " & TextBox15.Text & " VALUES(@p0,@p1,@p2,@p3)"
                cmdData = New SqlCommand(ss, myConn)
                AddValues(cmdData, DataGridView1.Rows(i).Cells(0).Value, System.Net.Dns.GetHostName, Format(Now, "yyyy-MM-dd"), bh)
                cmdData.ExecuteNonQuery()

            Next

            myConn.Close()
            MsgBox("上传《软件信息》成功")
        Catch
            myConn.Close()
            MsgBox("上传《软件信息》失败")
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same delete-then-insert pattern for the hardware row, keyed by Bh and host name, so
    ''' each host has at most one row per inspection number.
    ''' </summary>
    Sub yjb() '硬件数据
        Dim cnStr As String = "Data Source=" & TextBox11.Text & ";Initial Catalog=" & TextBox14.Text & ";User Id=" & TextBox12.Text & ";Password=" & TextBox13.Text & ";"
        Dim con As SqlConnection = Nothing        '建立与数据库连接.
        Dim cmd As SqlCommand = Nothing


        con = New SqlConnection(cnStr)

        Try
            If (con.State <> ConnectionState.Open) Then
                con.Open()
            End If
            '先删除前一天
            Dim str11 As String = "delete from " & TextBox16.Text & " where Bh = @p0 and PCNames = @p1"
            cmd = New SqlCommand(str11, con)
            AddValues(cmd, bh, TextBox1.Text)
            cmd.ExecuteNonQuery()

            '后新增
            Dim strSql As String = "INSERT INTO " & TextBox16.Text & " VALUES(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,@p14,@p15,@p16,@p17)"
            cmd = New SqlCommand(strSql, con)
            AddValues(cmd, HardwareRow())
            cmd.ExecuteNonQuery()

            con.Dispose()
            con.Close()

            MsgBox("上传《硬件信息》成功")
        Catch
            con.Close()
            MsgBox("上传《硬件信息》失败")
        End Try

    End Sub

    ''' <summary>
    ''' Manual upload requires a chosen department. yjb runs before rjb, and each reports its own
    ''' success or failure.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click '上传
        ''硬件第一段
        If pwdtype = True Then
            If ComboBox1.Text = "请选择部门" Then MsgBox("选定部门选项后请重新操作") : Exit Sub
            yjb()
            ''软件
            rjb()

        Else
            Dim ss As String
            ss = InputBox("主人请输入密码" + vbNewLine + "若不是我的主人，请不要隨意操作謝謝！", "维护密码锁.....", "")
            If Not IsNumeric(ss) Then
                MsgBox("操作失敗，请喊芝麻开门")
            Else

                If ss <> pwdset Then
                    MsgBox("操作失敗，请咨询SH5-MIS")
                Else
                    If ComboBox1.Text = "请选择部门" Then
                        MsgBox("选定部门选项后请重新操作")
                    Else
                        yjb()
                        ''软件
                        rjb()
                    End If
                    ' This is set after a correct password even when the department check failed,
                    ' so the retry skips the prompt.
                    pwdtype = True


                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Creates the next inspection number and makes it current for later uploads.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click ''新建编号
        Dim constr As String = "Data Source=" & TextBox11.Text & ";Initial Catalog=" & TextBox14.Text & ";User Id=" & TextBox12.Text & ";Password=" & TextBox13.Text & ";"
        ' Both branches below overwrite this initial statement before it runs.
        Dim sqlstring As String = "insert into " & TextBox23.Text & " values('" & bh & "','" & Format(Now, "yyyy-MM-dd") & "')"
        If pwdtype = True Then
            ' Mid(bh, 4) gives the digits after "XSJ", and + binds tighter than &, so the digits
            ' are incremented numerically first. For example, "XSJ10005" becomes 10006 and then
            ' "XSJ10006".
            bh = "XSJ" & Mid(bh, 4) + 1
            sqlstring = "insert into " & TextBox23.Text & " values('" & bh & "','" & Format(Now, "yyyy-MM-dd") & "')"
            myConn = New SqlClient.SqlConnection(constr)


            myConn.Open()
            cmdData = New SqlCommand(sqlstring, myConn)


            cmdData.ExecuteNonQuery()


            myConn.Close()
            Me.Text = "软硬件巡检系统 For 4.0 - - ->>>当前巡检编号：" & bh
            MessageBox.Show("巡检编号：" & bh & "创建成功")
        Else
            Dim ss As String
            ' The prompt shows the number that will be created.
            ss = InputBox("主人请输入密码" & vbNewLine & "若不是我的主人，请不要隨意操作謝謝！" & vbNewLine & vbNewLine & "创建巡检编号：" & "XSJ" & Mid(bh, 4) + 1 & "", "维护密码锁.....", "")
            If Not IsNumeric(ss) Then
                MsgBox("操作失敗，请喊芝麻开门")
            Else
                If ss <> pwdset Then
                    MsgBox("操作失敗，请咨询系统管理员")
                Else
                    bh = "XSJ" & Mid(bh, 4) + 1
                    sqlstring = "insert into " & TextBox23.Text & " values('" & bh & "','" & Format(Now, "yyyy-MM-dd") & "')"
                    myConn = New SqlClient.SqlConnection(constr)
                    myConn.Open()
                    cmdData = New SqlCommand(sqlstring, myConn)

                    cmdData.ExecuteNonQuery()


                    myConn.Close()
                    Me.Text = "软硬件巡检系统 For 4.0 - - ->>>当前巡检编号：" & bh
                    MessageBox.Show("巡检编号：" & bh & "创建成功")

                    pwdtype = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Offline export. The file is named after the host, so each machine writes its own file in the
    ''' startup folder.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click '编号内容填入sql
        If ComboBox1.Text = "请选择部门" Then MsgBox("选定部门选项后请重新操作") : Exit Sub
        Dim strPath As String = Application.StartupPath & "\" & TextBox1.Text & ".sql"
        If Not File.Exists(strPath) Then
            '文件不存在
            Dim sw As StreamWriter = File.CreateText(strPath)
            sw.Flush()
            sw.Close()
        End If
        Dim sw2 As StreamWriter = File.AppendText(strPath)
        ' Values are joined into the SQL text with single quotes, each quote in a value doubled.
        ' The file is appended to, so it can hold several runs.
        Dim ss As String = "INSERT INTO " & TextBox16.Text & " VALUES('" & String.Join("','", HardwareRow().Select(AddressOf SqlText)) & "')"
        sw2.WriteLine(ss)
        For i = 0 To DataGridView1.Rows.Count - 1
            ' One statement is written per software grid row, using the DNS host name and the same
            ' bh as the hardware row.
            Dim ss2 As Object = "insert into " & TextBox15.Text & " VALUES('" & SqlText(DataGridView1.Rows(i).Cells(0).Value) & "','" & System.Net.Dns.GetHostName & "','" & Format(Now, "yyyy-MM-dd") & "','" & bh & "')"
            sw2.WriteLine(ss2)
        Next
        sw2.Flush()
        sw2.Close()
        Label12.Text = strPath & "导出成功"


    End Sub

    ''' <summary>
    ''' Unlocks the connection settings. Button9 locks them again when saving.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click '开启修改
        TextBox11.ReadOnly = False

        TextBox13.ReadOnly = False
        TextBox12.ReadOnly = False
        TextBox14.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Saves the connection settings and the department list to the ini, encrypting the password.
    ''' It then restarts the timer so the whole collection and upload pass runs again with the new
    ''' settings.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click '保存修改
        Dim MsgResult1 As Microsoft.VisualBasic.MsgBoxResult
        MsgResult1 = MsgBox("是否要保存修改后数据？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "检查数据是否正确")
        If MsgResult1 = MsgBoxResult.Yes Then

            Try
                TextBox11.ReadOnly = True

                TextBox13.ReadOnly = True
                TextBox12.ReadOnly = True
                TextBox14.ReadOnly = True
                ' Both buttons are hidden until the new pass shows the one that matches the
                ' connection result.
                Button4.Visible = False
                Button7.Visible = False
                ' The name differs from the one used on load only in letter case, which Windows
                ' file names ignore, so both refer to the same file.
                Dim strIniFile As String = Application.StartupPath & "\Set XJ.ini"

                WriteINI("Result", "ServerStr", TextBox11.Text, strIniFile)
                WriteINI("Result", "DataBaseStr", TextBox14.Text, strIniFile)
                WriteINI("Result", "IdStr", TextBox12.Text, strIniFile)
                WriteINI("Result", "PwdStr", pwd.RijndaelEnhanced.Encryption(TextBox13.Text, passPhrase, initVector), strIniFile)

                Dim cc As String
                ' With no items in the combo, BM is saved as "1". Otherwise the loop replaces it
                ' with the comma-joined item list.
                cc = 1
                For ss = 0 To ComboBox1.Items.Count - 1
                    If ss = 0 Then
                        cc = ComboBox1.Items(ss).ToString
                    Else
                        cc = cc & "," & ComboBox1.Items(ss).ToString
                    End If


                Next
                WriteINI("Result", "BM", cc, strIniFile)
                Timer1.Enabled = True
                MsgBox("配置设置已经成功！！！！")
            Catch e2 As Exception
                MsgBox("错误！！！！" & e2.Message)
            End Try
        End If
    End Sub


    ''开启USB读取权限函数 列表
    Function RegToRunUSB() As Boolean
        ' Opening the key for writing needs rights to LocalMachine. Without them the exception
        ' sets the message and is rethrown to Button10_Click.
        Try
            Dim USBOpen As RegistryKey
            USBOpen = Registry.LocalMachine
            Dim lpSubKey As String = "SYSTEM\CurrentControlSet\Services\USBSTOR"
            Dim lpRegValueName As String = "Start"
            Dim newObj1 As RegistryKey ''新对象

            newObj1 = USBOpen.OpenSubKey(lpSubKey, True)  ' 获取注册表位置
            ' 设置注册表项目值
            newObj1.SetValue(lpRegValueName, 3)
            newObj1.Close()
            ' TextBox10 reflects the controller status from the last usb() run, not the value just
            ' written.
            If usbStatus = "OK" Then
                TextBox10.Text = "OK"
                Label12.Text = "已开启USB读取权限"
            Else
                TextBox10.Text = "NO"
                Label12.Text = "USB设备已禁用，请手动启用USB"
            End If

            Return True
        Catch ex As Exception
            Label12.Text = "开启USB读取权限失败，请尝试切换管理员权限执行"
            Throw ex
        End Try
    End Function
    '关闭USB读取权限函数 列表
    Function RegToStopUSB() As Boolean
        ' Writes Start = 4, so the USB storage service is disabled from its next start. Failures
        ' set the message and are rethrown to Button11_Click.
        Dim USBOpen As RegistryKey
        Try

            USBOpen = Registry.LocalMachine
            Dim lpSubKey As String = "SYSTEM\CurrentControlSet\Services\USBSTOR"
            Dim lpRegValueName As String = "Start"
            Dim newObj1 As RegistryKey ''新对象

            newObj1 = USBOpen.OpenSubKey(lpSubKey, True)  ' 获取注册表位置
            ' 设置注册表项目值
            newObj1.SetValue(lpRegValueName, 4)
            newObj1.Close()
            Label12.Text = "已关闭USB读取权限"
            TextBox10.Text = "NO"
            Return True
        Catch ex As Exception
            Label12.Text = "关闭USB读取权限失败，请尝试切换管理员权限执行"
            Throw ex
        End Try
    End Function
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click '开启USB
        ' Once the label reads "开启", a click applies RegToRunUSB. Before that, a click only checks
        ' the password, changes the label and reveals Button11, so enabling USB takes two clicks.
        If Button10.Text = "开启" Then

            RegToRunUSB()

        Else

            If pwdtype = True Then
                Button10.Text = "开启"
                Button11.Visible = True
            Else
                Dim ss As String
                ss = InputBox("主人请输入密码" + vbNewLine + "若不是我的主人，请不要隨意操作謝謝！", "维护密码锁.....", "")
                If Not IsNumeric(ss) Then
                    MsgBox("操作失敗，请喊芝麻开门")
                Else

                    If ss <> pwdset Then
                        MsgBox("操作失敗，请咨询系统管理员")
                    Else
                        Button10.Text = "开启"
                        Button11.Visible = True
                        pwdtype = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the encrypted password from TextBox24. pwdset in memory is not updated, so the new
    ''' password takes effect only after the next load.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click '修改程序权限密码
        Dim strIniFile As String = Application.StartupPath & "\Set XJ.ini"

        WriteINI("Result", "PwdSet", pwd.RijndaelEnhanced.Encryption(TextBox24.Text, passPhrase, initVector), strIniFile)
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click '关闭USB
        ' Button11 is visible only after Button10 has been unlocked with the password.
        RegToStopUSB()
    End Sub
End Class
