Imports System.Management

Public Class Form1

    Dim BiosSN As String

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '取得BiosSN
        Dim x As Management.ManagementObject
        Dim sQuery As New SelectQuery("Win32_bios")
        Dim search As New ManagementObjectSearcher(sQuery)
        ' With several BIOS objects, the last serial wins.
        For Each x In search.Get()
            BiosSN = x("serialnumber").ToString()
            TextBox2.Text = BiosSN
        Next
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Loop1 As Integer, Length As Integer
        Dim tempstr As String, tempasc As Integer
        Dim tempchar As Char : Dim result1 As String
        result1 = ""
        tempstr = TextBox2.Text
        Length = tempstr.Length()
        For Loop1 = 1 To Length
            tempchar = tempstr.Substring(Loop1 - 1, 1)
            tempasc = Asc(tempchar)
            ' Example: 'A' at position 1 gives 65 Mod 10 = 5, then 5 + 1 = 6.
            tempasc = tempasc Mod 10
            tempasc = tempasc + Loop1
            tempasc = tempasc Mod 10
            ' One digit per character, so the key is as long as the serial; an empty serial gives
            ' an empty key.
            result1 = result1 + tempasc.ToString()
        Next
        TextBox1.Text = result1
    End Sub
End Class
