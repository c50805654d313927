Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The tests share static FormDriver state such as IniFile and Folder, so the assembly attribute
''' above runs them one at a time.
''' </summary>
Public Class SettingsTests
    Public Sub New()
        FormDriver.Reset()
    End Sub

    <Fact>
    Public Sub TheWindowShowsThisPcAndTheDepartmentsOfTheIni()
        File.WriteAllText(FormDriver.IniFile, "[Result]" & vbLf & "BM=行政部,资讯科,请选择部门" & vbLf)
        Using driver As New FormDriver()
            ' TextBox1 holds the full DNS host name, not the short one that RJB rows use.
            Assert.Equal(Net.Dns.GetHostEntry(Net.Dns.GetHostName()).HostName, driver.Text("TextBox1"))
            Assert.Equal(Environment.UserName, driver.Text("TextBox8"))
            Assert.NotEmpty(driver.Text("TextBox7"))
            Assert.Equal("False", driver.Text("TextBox20"))
            Dim departments As ComboBox = driver.Find(Of ComboBox)("ComboBox1")
            Assert.Equal({"行政部", "资讯科", "请选择部门"}, departments.Items.Cast(Of String)())
            Assert.Equal("请选择部门", departments.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SavedSettingsComeBackOnTheNextStartWithThePasswordEncrypted()
        Using driver As New FormDriver()
            driver.TypeSettings("127.0.0.1,1", "XJTEST", "inspector", "s3cret!")
            driver.Save()
            ' Save adds a success message to the messages the driver collects.
            Assert.Contains("配置设置已经成功！！！！", driver.Messages)
        End Using
        Dim ini As String = File.ReadAllText(FormDriver.IniFile)
        ' Saving writes a default department list even though this test set none.
        Assert.Contains("BM=总经办,财务部,银库房,", ini)
        Assert.Contains("ServerStr=127.0.0.1,1", ini)
        Assert.DoesNotContain("s3cret!", ini)
        Assert.Matches("PwdStr=[A-Za-z0-9+/]+=*", ini)

        Using driver As New FormDriver()
            Assert.Equal("127.0.0.1,1", driver.Text("TextBox11"))
            Assert.Equal("XJTEST", driver.Text("TextBox14"))
            Assert.Equal("inspector", driver.Text("TextBox12"))
            Assert.Equal("s3cret!", driver.Text("TextBox13"))
        End Using
    End Sub

    <Fact>
    Public Sub AChangedUnlockCodeIsAskedForOnTheNextStart()
        Using driver As New FormDriver()
            driver.Click("Button3", "999")
            ' The new unlock code is typed into TextBox24, and Button12 saves it.
            driver.Type("TextBox24", "2468")
            driver.Click("Button12")
        End Using

        Using driver As New FormDriver()
            driver.Click("Button3", "999")
            driver.Click("Button3", "abc")
            ' Skip(1) drops the startup offline message. Once the code has been changed, 999 gets
            ' the first failure text and any other wrong code gets the second.
            Assert.Equal({"操作失敗，请咨询系统管理员", "操作失敗，请喊芝麻开门"}, driver.Messages.Skip(1))
            Assert.False(driver.Find(Of Panel)("Panel1").Visible)
            ' Only the saved code opens the panel.
            driver.Click("Button3", "2468")
            Assert.True(driver.Find(Of Panel)("Panel1").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TheSettingsPanelOpensAndCloses()
        Using driver As New FormDriver()
            Dim panel As Panel = driver.Find(Of Panel)("Panel1")
            driver.Click("Button3", "999")
            Assert.True(panel.Visible)
            Assert.Equal("关闭设置模块", driver.Text("Button3"))
            ' Every group of the panel, the rename one last, lies within the panel and the window.
            Assert.True(panel.ClientRectangle.Contains(driver.Find(Of GroupBox)("GroupBox3").Bounds))
            Assert.True(driver.Form.ClientRectangle.Contains(panel.Bounds))
            driver.Click("Button3")
            Assert.False(panel.Visible)
            ' A click on Label10 also opens the panel, and a double click on the panel closes it.
            driver.Raise("Label10", "OnClick")
            Assert.True(panel.Visible)
            driver.Raise("Panel1", "OnDoubleClick")
            Assert.False(panel.Visible)
            ' Once unlocked, the code is not asked for again.
            driver.Click("Button3")
            Assert.True(panel.Visible)
        End Using
    End Sub
End Class
