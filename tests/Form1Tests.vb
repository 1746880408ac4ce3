Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

Public Class Form1Tests

    <Fact>
    Public Sub StartMakesForm1TheMainForm()
        Dim appType As Type = GetType(Form1).Assembly.GetType("WindowsApplication1.My.MyApplication")
        Dim app As Object = Activator.CreateInstance(appType, True)
        appType.GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Assert.IsType(Of Form1)(app.ApplicationContext.MainForm)
    End Sub

    <Fact>
    Public Sub GetBiosSnTakesTheLastBiosSerial()
        Dim repository As String = Path.GetTempFileName()
        File.WriteAllLines(repository, {"[Win32_OperatingSystem]", "SerialNumber=OS-1",
                                        "[Win32_BIOS]", "SerialNumber=FIRST", "",
                                        "[Win32_BIOS]", "Manufacturer=Acme", "SerialNumber=SECOND"})
        Environment.SetEnvironmentVariable("WMI_REPOSITORY", repository)
        Try
            Assert.Equal("SECOND", TextAfterClick("Button1", "", "TextBox2"))
        Finally
            Environment.SetEnvironmentVariable("WMI_REPOSITORY", Nothing)
            File.Delete(repository)
        End Try
    End Sub

    <Theory>
    <InlineData("AB12", "6824")>
    <InlineData("", "")>
    Public Sub GetProductKeyGivesOneDigitPerCharacter(ByVal serial As String, ByVal key As String)
        Assert.Equal(key, TextAfterClick("Button2", serial, "TextBox1"))
    End Sub

    ' Shows Form1 with serial in TextBox2, clicks the button and gives the text of the box.
    Private Shared Function TextAfterClick(ByVal button As String, ByVal serial As String, ByVal box As String) As String
        Using form As New Form1()
            form.Show()
            form.Controls("TextBox2").Text = serial
            CType(form.Controls(button), Button).PerformClick()
            Return form.Controls(box).Text
        End Using
    End Function

End Class
