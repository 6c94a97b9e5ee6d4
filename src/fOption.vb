''' <summary>
''' Options dialog that shows the shared AutoStation, AutoStart and AutoStartDelay settings, saves
''' them on OK, and creates or removes a startup-folder script to match AutoStart. It reads and
''' changes its owning fMain form, so it must be shown with an fMain owner. Logout runs fLogout,
''' clears login state and RegionId, and has fMain refresh its station, menu and buttons.
''' </summary>
Public Class fOption

    ''' <summary>
    ''' Set from Owner on load, so it is Nothing until the form has loaded.
    ''' </summary>
    Private fMain As fMain

    Private Sub fOption_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        fMain = Me.Owner
        CheckBox1.Checked = AutoStation
        CheckBox2.Checked = AutoStart
        NumericUpDown1.Value = AutoStartDelay
        ' Logout is offered if either a live login or a stored RegionId exists.
        If fMain.login_state = True Or RegionId <> "" Then
            LogoutButton.Enabled = True
        End If


    End Sub

    Private Sub NumericUpDown1_TextChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.TextChanged
        If NumericUpDown1.Text = "" Then
            NumericUpDown1.Text = 0
        End If
    End Sub

    Private Sub LogoutButton_Click(sender As Object, e As EventArgs) Handles LogoutButton.Click

        Dim f As New fLogout
        f.ShowDialog(Me)
        f.Dispose()
        fMain.login_state = False
        RegionId = ""
        Call fMain.GetStationInfo()
        Call fMain.SetMenuChannel()
        Call fMain.SetButtonChannel()
        fMain.Station = ""
        Me.Close()

    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click

        AutoStation = CheckBox1.Checked
        AutoStart = CheckBox2.Checked
        AutoStartDelay = NumericUpDown1.Value

        Dim path As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) & "\" &
                             My.Application.Info.AssemblyName & ".lnk"
        Dim vbs_path As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) & "\" &
                                 My.Application.Info.AssemblyName & ".vbs"

        If AutoStart Then

            ' The StreamWriter below appends, so the old .vbs is deleted first to stop each save
            ' adding more lines.
            If System.IO.File.Exists(path) Then
                System.IO.File.Delete(path)
            End If
            If System.IO.File.Exists(vbs_path) Then
                System.IO.File.Delete(vbs_path)
            End If

            Dim sw As New System.IO.StreamWriter(vbs_path, True, System.Text.Encoding.GetEncoding("Shift_JIS"))
            ' WScript.Sleep counts milliseconds, so a delay of 5 is written as Sleep 5000.
            sw.WriteLine("WScript.Sleep " & AutoStartDelay * 1000)
            sw.WriteLine("Set WS = CreateObject(""WScript.Shell"")")
            ' The doubled quotes put quote marks around the path in the script, so paths with
            ' spaces still run; style 7 starts the window minimized.
            sw.WriteLine("WS.Run """"""" & Application.ExecutablePath & """"""", 7")
            sw.Close()

        Else

            ' Removing both files stops the program launching at logon.
            If System.IO.File.Exists(path) Then
                System.IO.File.Delete(path)
            End If
            If System.IO.File.Exists(vbs_path) Then
                System.IO.File.Delete(vbs_path)
            End If

        End If

        Me.Close()

    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click

        Me.Close()

    End Sub

End Class
