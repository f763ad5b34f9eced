' Provides string helpers for a random salt and a Base64 SHA-512 digest, along with form and Excel
' routines. CheckSG copies a macro workbook with macros disabled, then reopens the copy with
' macros allowed.
Imports System.Text
Imports System.Security.Cryptography
Module Module15

    Function CreateRandomSalt() As String
        Dim allowableChars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789!@#$%^&*()_+=][}{<>"
        ' String containing the allowable characters

        Dim i As Integer
        Dim strSalt As String = ""
        Dim objRandom As New Random()
        Dim counter As Integer
        Dim objBuilder As New StringBuilder()

        ' Each of the 100 passes picks one character from allowableChars at random, and the upper
        ' bound of Next is exclusive, so counter stays between 0 and the length minus one.
        For i = 1 To 100
            ' 100 is the number of characters in the salt

            counter = objRandom.Next(0, allowableChars.Length)

            ' Use the random number to select a character from the string above
            strSalt = strSalt & allowableChars.Substring(counter, 1)
        Next

        Return strSalt

    End Function

    ''' <summary>
    ''' Hashes the UTF-8 bytes of the text with SHA-512; the 64-byte digest always encodes to 88
    ''' Base64 characters.
    ''' </summary>
    Function Hash512(ByVal password As String) As String

            Dim bytesToHash() As Byte = System.Text.Encoding.UTF8.GetBytes(password)

            Dim hash As HashAlgorithm = New SHA512Managed()
            Dim hashedBytes() As Byte = hash.ComputeHash(bytesToHash)

        Return System.Convert.ToBase64String(hashedBytes)

    End Function

    Sub hashed()
        ' The path text itself is hashed, not the file it names.
        MsgBox(Hash512("C:\Users\Admin\Desktop\MYSQL_Data_Feed\sg_powerbidata_diff.csv"))
    End Sub

    Sub Checkform()
        Dim openedForm = Application.OpenForms.OfType(Of Form4).Any
        If openedForm Then
            MsgBox("Form is active")
        Else
            MsgBox("Form is closed")
        End If
    End Sub

    Sub Showform4()
        Form4.Show()
    End Sub

    Sub CheckSG()

        Dim otherexcel As New Microsoft.Office.Interop.Excel.Application
        Dim workbook As Microsoft.Office.Interop.Excel.Workbook

        ' RESPECTIVE SG FILES
        Dim Filename As String = "C:\Users\quadario\Desktop\MYSQL_Data_Feed\sg_powerbidata_diff"

        If Filename.Contains("sg") Then
            ' Macros stay off while the template opens read-only and is saved into the Checker
            ' folder, then security is lowered so that reopening the copy lets its macros run.
            otherexcel.Application.AutomationSecurity = Microsoft.Office.Core.MsoAutomationSecurity.msoAutomationSecurityForceDisable
            workbook = otherexcel.Workbooks.Open("C:\Users\quadario\Desktop\Stuffs\Column_Header_diff.xlsm", , True)
            workbook.SaveAs("C:\Users\quadario\Desktop\Stuffs\Checker\Column_Header_diff.xlsm")
            otherexcel.Application.AutomationSecurity = Microsoft.Office.Core.MsoAutomationSecurity.msoAutomationSecurityLow
            otherexcel.Workbooks.Close()

            workbook = otherexcel.Workbooks.Open("C:\Users\quadario\Desktop\Stuffs\Checker\Column_Header_diff.xlsm")
            My.Computer.FileSystem.DeleteFile("C:\Users\quadario\Desktop\Stuffs\Checker\Column_Header_diff.xlsm")


        End If


    End Sub


    ''' <summary>
    ''' Waits about the given number of seconds in 10 ms sleeps and calls DoEvents between them so
    ''' the UI keeps responding; 2 seconds gives 201 passes.
    ''' </summary>
    Private Sub wait2(ByVal seconds As Integer)
        For i As Integer = 0 To seconds * 100
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()
        Next
    End Sub


End Module
