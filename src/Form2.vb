''' <summary>
''' Gates a full refresh of Form1 behind a password and then drives that refresh, reaching Form1's
''' controls through its default instance. Button1 checks the password and records a Yes/No choice
''' in Form1.Label6. It then stops Form1's Timer2 and Timer3 and writes four schedule times into
''' TextBox2 to TextBox5. Next it calls Export, clears ListView9 and calls Run1234, then starts
''' Notepad and two external tools. Last, it logs a start row to ListView2 and closes the dialog.
''' Button2 only closes the dialog, leaving Form1 untouched.
''' </summary>
Public Class Form2

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Me.Close()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        ' Only a password whose Hash512 is the setting FullRefreshPasswordHash runs the refresh; any
        ' other text shows an error, clears the box and leaves the dialog open.
        If Hash512(TextBox1.Text) = Configuration.ConfigurationManager.AppSettings("FullRefreshPasswordHash") Then

            ' The reply must be exactly "Yes"; "yes", "Y", any other text or cancelling the prompt
            ' all set Label6 to "No".
            If InputBox("Do you want full refresh, Yes or No") = "Yes" Then
                Form1.Label6.Text = "Yes"
            Else
                Form1.Label6.Text = "No"
            End If

            ' Nothing in this method turns Timer2 or Timer3 back on, so they stay off once the
            ' dialog closes.
            Form1.Timer2.Enabled = False
            Form1.Timer3.Enabled = False
            ' The hour, 0 to 23, is kept as a string and converted back to a number for the
            ' comparison. Hours 13 to 23 take this branch; 0 to 12, noon included, go to the Else.
            Dim var As String = TimeOfDay.Hour
            If var > 12 Then
                ' When this check matches, every scheduled time falls in the next hour, for example
                ' at 14:59 the times start from 3:00 PM.
                If Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then
                    Form1.TextBox2.Enabled = True
                    Form1.TextBox2.Text = Format(Now.AddMinutes(1), "h:mm:ss tt")

                    Form1.TextBox3.Enabled = True
                    Form1.TextBox3.Text = Format(Now.AddMinutes(9), "h:mm:ss tt")

                    Form1.TextBox4.Enabled = True
                    Form1.TextBox4.Text = Format(Now.AddMinutes(10), "h:mm:ss tt")

                    Form1.TextBox5.Enabled = True
                    Form1.TextBox5.Text = Format(Now.AddMinutes(11), "h:mm:ss tt")
                Else
                    Form1.TextBox2.Enabled = True
                    ' The hour text is built by subtracting 12, and the rest comes from Format. At
                    ' 14:20:35, for example, the text is "2:" & AddZero(21) & ":35 PM", because
                    ' "20" + 1 is added as the number 21.
                    Form1.TextBox2.Text = TimeOfDay.Hour - 12 & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")

                    ' Whichever way this check and the next one go, TextBox3, TextBox4 and
                    ' TextBox5 get Now plus 9, 10 and 11 minutes in h:mm:ss tt form.
                    If Roundup2(Format(Now, "mm") + 2) = "00" Or Roundup2(Format(Now, "mm") + 2) = "01" Then
                        Form1.TextBox3.Enabled = True
                        Form1.TextBox3.Text = Format(Now.AddMinutes(9), "h:mm:ss tt")
                    Else
                        Form1.TextBox3.Enabled = True
                        Form1.TextBox3.Text = Format(Now.AddMinutes(9), "h:mm:ss tt")
                    End If

                    If Roundup2(Format(Now, "mm") + 3) = "00" Or Roundup2(Format(Now, "mm") + 3) = "01" Then
                        Form1.TextBox4.Enabled = True
                        Form1.TextBox4.Text = Format(Now.AddMinutes(10), "h:mm:ss tt")
                        Form1.TextBox5.Enabled = True
                        Form1.TextBox5.Text = Format(Now.AddMinutes(11), "h:mm:ss tt")
                    Else
                        Form1.TextBox4.Enabled = True
                        Form1.TextBox4.Text = Format(Now.AddMinutes(10), "h:mm:ss tt")
                        Form1.TextBox5.Enabled = True
                        Form1.TextBox5.Text = Format(Now.AddMinutes(11), "h:mm:ss tt")
                    End If



                End If
            Else
                ' Hours 0 to 12 use the same layout as above; only the way TextBox2's hour text is
                ' built differs.
                If Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then

                    Form1.TextBox2.Enabled = True
                    Form1.TextBox2.Text = Format(Now.AddMinutes(1), "h:mm:ss tt")

                    Form1.TextBox3.Enabled = True
                    Form1.TextBox3.Text = Format(Now.AddMinutes(9), "h:mm:ss tt")

                    Form1.TextBox4.Enabled = True
                    Form1.TextBox4.Text = Format(Now.AddMinutes(10), "h:mm:ss tt")

                    Form1.TextBox5.Enabled = True
                    Form1.TextBox5.Text = Format(Now.AddMinutes(11), "h:mm:ss tt")

                Else


                    Form1.TextBox2.Enabled = True
                    ' Here the hour text comes from Add12 applied to the current hour, not from
                    ' subtracting 12.
                    Form1.TextBox2.Text = Add12(TimeOfDay.Hour) & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                    If Roundup2(Format(Now, "mm") + 2) = "00" Or Roundup2(Format(Now, "mm") + 2) = "01" Then
                        Form1.TextBox3.Enabled = True
                        Form1.TextBox3.Text = Format(Now.AddMinutes(9), "h:mm:ss tt")
                    Else
                        Form1.TextBox3.Enabled = True
                        Form1.TextBox3.Text = Format(Now.AddMinutes(9), "h:mm:ss tt")
                    End If

                    If Roundup2(Format(Now, "mm") + 3) = "00" Or Roundup2(Format(Now, "mm") + 3) = "01" Then
                        Form1.TextBox4.Enabled = True
                        Form1.TextBox4.Text = Format(Now.AddMinutes(10), "h:mm:ss tt")
                        Form1.TextBox5.Enabled = True
                        Form1.TextBox5.Text = Format(Now.AddMinutes(11), "h:mm:ss tt")
                    Else
                        Form1.TextBox4.Enabled = True
                        Form1.TextBox4.Text = Format(Now.AddMinutes(10), "h:mm:ss tt")

                        Form1.TextBox5.Enabled = True
                        Form1.TextBox5.Text = Format(Now.AddMinutes(11), "h:mm:ss tt")
                    End If

                End If
            End If

            ' Export runs while ListView9 still holds its rows; Run1234 runs only after they are
            ' cleared.
            Call Export()
            Form1.ListView9.Items.Clear()
            Call Run1234()

            ' Notepad is launched with a hidden window style, so no window is asked for.
            Dim processInfo As New System.Diagnostics.ProcessStartInfo("notepad.exe")
            processInfo.WindowStyle = ProcessWindowStyle.Hidden
            Process.Start(processInfo)

            ' Neither tool is waited on, so both run alongside the rest of this method.
            Process.Start("C:\Users\appuser\Desktop\Stuffs\Full_dump_diffs.exe", "")

            Process.Start("C:\Users\appuser\Desktop\Stuffs\DeleteDups.exe", "")


            ' The log row has three columns: the date, the label and the time. It is added right
            ' after the tools are launched, not after they finish.
            Dim lvm As ListViewItem = New ListViewItem(Format(Now, "M/d/yyyy"))
            lvm.SubItems.Add("Full Refresh Start")
            lvm.SubItems.Add(Format(Now, "h:mm:ss tt"))
            Form1.ListView2.Items.Add(lvm)

        Else
            MsgBox("Wrong password!", MsgBoxStyle.Critical)
            TextBox1.Text = ""
            Exit Sub
        End If
        ' Only the correct-password path gets here, because a wrong password exits before this
        ' line and leaves the dialog open.
        Me.Close()

    End Sub
End Class
