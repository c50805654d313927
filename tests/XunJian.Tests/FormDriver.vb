Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Drives Form1 as a user does, on the test's own thread: shows it, lets the start-up inspection
''' run, clicks its buttons and answers its InputBox and MsgBox dialogs in turn.
''' </summary>
Friend NotInheritable Class FormDriver
    Implements IDisposable

    Public Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Public Const UninstallKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
    Public Const UsbKey As String = "SYSTEM\CurrentControlSet\Services\USBSTOR"

    ''' <summary>The PC that the tests' WMI repository describes.</summary>
    Public Const Repository As String =
        "instance of Win32_Processor { AddressWidth = 64; };" & vbLf &
        "instance of Win32_DiskDrive { Size = 500107862016; };" & vbLf &
        "instance of Win32_DiskDrive { Size = 1000204886016; };" & vbLf &
        "instance of Win32_VideoController { Name = ""Intel(R) HD Graphics 530""; };" & vbLf &
        "instance of Win32_VideoController { Name = ""NVIDIA GeForce GT 730""; };" & vbLf &
        "instance of Win32_DesktopMonitor { PNPDeviceID = ""DISPLAY\\DEL4079\\5&1A2B3C4D&0&UID1""; };" & vbLf &
        "instance of Win32_PhysicalMemory { Capacity = 4294967296; };" & vbLf &
        "instance of Win32_PhysicalMemory { Capacity = 8589934592; };" & vbLf &
        "instance of Win32_USBController { Status = ""OK""; };" & vbLf &
        "instance of Win32_CDROMDrive { Caption = ""TSSTcorp DVD-ROM SH-118BB""; };" & vbLf &
        "instance of Win32_BaseBoard { Product = ""B150M-D3H""; };" & vbLf &
        "instance of Win32_NetworkAdapterConfiguration { IPEnabled = TRUE; IPAddress = {""10.1.2.3"", ""fe80::1""}; MACAddress = ""00:11:22:33:44:55""; };" & vbLf &
        "instance of Win32_NetworkAdapterConfiguration { IPEnabled = FALSE; MACAddress = ""66:77:88:99:AA:BB""; };" & vbLf &
        "instance of Win32_NetworkAdapterConfiguration { IPEnabled = TRUE; IPAddress = {""192.168.0.7""}; MACAddress = ""00:11:22:33:44:66""; };"

    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(argc As Integer, argv As String()) As Integer
    End Function

    Public ReadOnly Form As Form1
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly _answers As New Queue(Of String)
    Private ReadOnly _answerer As New Windows.Forms.Timer With {.Interval = 50}

    Shared Sub New()
        ' Application.StartupPath is the folder of the process's first argument: the program's own,
        ' as when XunJian.exe is started, rather than the test host's.
        mono_runtime_set_main_args(1, {Path.Combine(Folder, "XunJian.exe")})
        Dim registry As String = Path.Combine(Path.GetTempPath(), "xunjian-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(registry)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", registry)
        Environment.SetEnvironmentVariable("WMI_REPOSITORY", Path.Combine(registry, "repository.mof"))
    End Sub

    ''' <summary>The shipped settings file, the tests' WMI repository and registry, as a new PC has them.</summary>
    Public Shared Sub Reset()
        File.Copy(Path.Combine(Folder, "shipped XJ.ini"), IniFile, True)
        File.WriteAllText(Environment.GetEnvironmentVariable("WMI_REPOSITORY"), Repository)
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE", False)
        Registry.LocalMachine.CreateSubKey("HARDWARE\DESCRIPTION\System\CentralProcessor\0").SetValue("ProcessorNameString", "Intel(R) Core(TM) i5-6500 CPU @ 3.20GHz")
        Registry.LocalMachine.CreateSubKey(UsbKey).SetValue("Start", 3)
        Software("b-editor", "Beta Editor")
        Software("a-tool", "Alpha Tool")
        Software("a-tool-x86", "Alpha Tool")
        Software("kb4023057", "Update for Windows (KB4023057)")
        Registry.LocalMachine.CreateSubKey(UninstallKey & "\nameless").SetValue("SystemComponent", 1)
    End Sub

    Private Shared Sub Software(key As String, name As String)
        Registry.LocalMachine.CreateSubKey(UninstallKey & "\" & key).SetValue("Displayname", name)
    End Sub

    Public Shared ReadOnly Property IniFile As String
        Get
            Return Path.Combine(Folder, "set XJ.ini")
        End Get
    End Property

    ''' <summary>Starts Form1 and waits until the start-up inspection has shown its number.</summary>
    Public Sub New(ParamArray answers As String())
        Array.ForEach(answers, AddressOf _answers.Enqueue)
        AddHandler _answerer.Tick, AddressOf AnswerDialogs
        _answerer.Start()
        Form = New Form1()
        Form.Show()
        WaitUntil(Function() Form.Text.Contains("编号"))
    End Sub

    Public Function Find(Of T As Control)(name As String) As T
        Return DirectCast(Form.Controls.Find(name, True)(0), T)
    End Function

    Public Function Text(name As String) As String
        Return Find(Of Control)(name).Text
    End Function

    ''' <summary>Clicks a button; the answers go, in order, to the dialogs that the click opens.</summary>
    Public Sub Click(button As String, ParamArray answers As String())
        Array.ForEach(answers, AddressOf _answers.Enqueue)
        Find(Of Button)(button).PerformClick()
        Assert.Empty(_answers)
    End Sub

    ''' <summary>Types into a text box as a user does (the box must not be read-only).</summary>
    Public Sub Type(box As String, value As String)
        Dim target As TextBox = Find(Of TextBox)(box)
        Assert.False(target.ReadOnly, box & " is read-only")
        target.Text = value
    End Sub

    ''' <summary>Raises a mouse event of a control that has no PerformClick (a label, the panel).</summary>
    Public Sub Raise(control As String, handler As String)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Find(Of Control)(control), {EventArgs.Empty})
    End Sub

    ''' <summary>Unlocks the settings panel with the code and types the server settings.</summary>
    Public Sub TypeSettings(server As String, database As String, login As String, password As String, Optional code As String = "999")
        Click("Button3", code)
        Click("Button8")
        Type("TextBox11", server)
        Type("TextBox14", database)
        Type("TextBox12", login)
        Type("TextBox13", password)
    End Sub

    ''' <summary>Saves the settings, answering Yes, and waits for the start-up inspection that this reruns.</summary>
    Public Sub Save()
        Dim countdown As String = Text("Label31")
        Click("Button9", "Yes")
        WaitUntil(Function() Text("Label31") <> countdown)
    End Sub

    Public Sub WaitUntil(condition As Func(Of Boolean))
        Dim deadline As Date = Date.Now.AddSeconds(60)
        While Not condition()
            If Date.Now > deadline Then Throw New TimeoutException("Form1 did not get there: " & String.Join(" | ", Messages))
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ' Each open dialog of the program gets the next answer: an InputBox has it typed and OK
    ' clicked, a Yes/No MsgBox has that button clicked, and a plain MsgBox is read and closed.
    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot Form AndAlso f.Visible).ToArray()
            Dim buttons As Button() = dialog.Controls.OfType(Of Button)().ToArray()
            Dim input As TextBox = dialog.Controls.OfType(Of TextBox)().FirstOrDefault()
            If input IsNot Nothing Then
                input.Text = _answers.Dequeue()
                buttons.First(Function(b) b.Text = "OK").PerformClick()
                Continue For
            End If
            Messages.Add(CStr(dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)))
            If buttons.Any(Function(b) b.Text = "Yes") Then
                Dim answer As String = _answers.Dequeue()
                buttons.First(Function(b) b.Text = answer).PerformClick()
            Else
                buttons.First().PerformClick()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _answerer.Dispose()
        Form.Dispose()
    End Sub
End Class
