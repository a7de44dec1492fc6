''' <summary>
''' Shows the running version, the updater's message and the licence details, and lets the user
''' start an external updater. The update button is enabled only when the licence grants full
''' updates and the updater reports a found update. Clicking it autosaves the session, launches the
''' updater with the app path, app and new version, then closes every graph form.
''' </summary>
Public Class F_Update

    Private Sub BtClose_Click(sender As System.Object, e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private Sub F_Update_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Label1.Text = ult.AssyVer
        RichTextBox1.Text = Updater.Msg.ToString

        ' Without this licence feature the new version is not shown and updating stays disabled,
        ' whatever the updater found.
        If lic.LicFeature(tLicFeat.feat_FullUpdate) Then
            Label2.Text = Updater.NewVersion
            If Updater.UpdateResult = tUpdaterResult.UpdateFound Then
                BtUpdate.Enabled = True
                Me.Text = "Update available!"
                Me.Icon = Icon.FromHandle(My.Resources.exclamation_red_icon.GetHicon)
            Else
                BtUpdate.Enabled = False
                Me.Text = ult.AssyName & " " & ult.AssyVer
                Me.Icon = Icon.FromHandle(My.Resources.exclamation_red_icon_gray.GetHicon)
            End If
        Else
            Label2.Text = "N/A (Network-Update is disabled)"
            BtUpdate.Enabled = False
            Me.Text = ult.AssyName & " " & ult.AssyVer
            Me.Icon = Icon.FromHandle(My.Resources.exclamation_red_icon_gray.GetHicon)
        End If

        LbLicStr.Text = lic.LicString
        LbExpTime.Text = lic.ExpTime
    End Sub

    Private Sub BtUpdate_Click(sender As System.Object, e As System.EventArgs) Handles BtUpdate.Click
        'autosave
        Dim al As New List(Of F_Graph)
        Dim F As F_Graph
        Dim UpdaterStart As New ProcessStartInfo

        AutoSaveSession()
        For Each F In GFORMS.Values
            al.Add(F)
        Next

        'now update
        Try
            UpdaterStart.FileName = MyPath & "config\g-up2.exe"
            ' The app path is wrapped in quotes so a path with spaces stays one argument; app and
            ' version follow, separated by spaces.
            UpdaterStart.Arguments = """" & AppPath & """ " & App.ToString & " " & Updater.NewUpdateVersion.ToString
            Process.Start(UpdaterStart)
        Catch ex As Exception
            MsgBox("Failed to start update application", MsgBoxStyle.Critical)
            ' If the launch fails, the graph forms stay open, although the session has already
            ' been autosaved.
            Exit Sub
        End Try

        'close all FGRAPHS
        For Each F In al
            F.Close()
        Next
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        OpenWithShell("http://www.research-group.example/")
    End Sub
End Class
