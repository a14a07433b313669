Imports System.Net
Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' Prepares a temp working folder, reads a version line from a web text file, downloads the zip
''' file it names while showing progress, unzips it and then hands over to Form2.
''' </summary>
Public Class Form1


    ''' <summary>
    ''' Working folder under the user's temp directory. The Account Manager subfolder beneath it is
    ''' wiped and recreated on every start.
    ''' </summary>
    Private VellaRenOrdner As String = My.Computer.FileSystem.SpecialDirectories.Temp + "\VellaRen"
    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to whichever WebClient Download assigns
    ''' here.
    ''' </summary>
    Public WithEvents downloader As WebClient

    ''' <summary>
    ''' Starts an asynchronous download so the window keeps repainting. Progress and completion then
    ''' arrive through the two handlers below.
    ''' </summary>
    Private Sub Download(ByVal Adresse As String, ByVal SpeicherOrt As String)
        downloader = New WebClient()
        downloader.DownloadFileAsync(New Uri(Adresse), SpeicherOrt)
    End Sub

    Private Sub downloader_DownloadProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs) Handles downloader.DownloadProgressChanged
        ' ProgressPercentage runs from 0 to 100, which matches the default ProgressBar range.
        ProgressBar1.Value = e.ProgressPercentage
        Label2.Text = "Bitte Warten...  " & e.ProgressPercentage & "% abgeschlossen."
    End Sub

    Private Sub downloader_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles downloader.DownloadFileCompleted
        ' On error or cancellation the form closes before any unzip is tried. After a plain cancel
        ' e.Error is Nothing, so the ?. operator adds no error text to the message.
        If e.Error IsNot Nothing OrElse e.Cancelled Then
            MsgBox("Es ist ein Fehler beim Herunterladen der Datei aufgetreten." & vbNewLine _
                                              & "Wenden Sie sich bitte an VellaRen. Folgender Fehler ist aufgetreten:" _
                                              & vbNewLine & e.Error?.Message)
            Me.Close()
            Exit Sub
        End If
        ' Extracts the archive into the same folder it was saved to. Unziped runs once ClassUnzip
        ' raises UnzipFinishd.
        Dim fertig As New ClassUnzip(VellaRenOrdner + "\Account Manager\AccountManager.zip", VellaRenOrdner + "\Account Manager")
        AddHandler fertig.UnzipFinishd, AddressOf Unziped
        fertig.UnzipNow()
    End Sub

    Private Sub Unziped()
        ' Hides rather than closes, because the application ends when this main form closes.
        Me.Hide()
        Form2.Show()
    End Sub

    Private Sub Form1_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        TextLabel()

        ' Deleting and recreating the subfolder keeps files from an earlier run out of the new
        ' extraction. Any failure here closes the form, so no download starts without a target
        ' folder.
        Try
            With My.Computer.FileSystem
                If Not .DirectoryExists(VellaRenOrdner) Then
                    .CreateDirectory(VellaRenOrdner)
                End If
            End With

            With My.Computer.FileSystem
                If .DirectoryExists(VellaRenOrdner + "\Account Manager") Then
                    .DeleteDirectory(VellaRenOrdner + "\Account Manager", FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If

                .CreateDirectory(VellaRenOrdner + "\Account Manager")
            End With
        Catch ex As Exception
            MsgBox("Es ist ein Fehler aufgetreten, das Zielverzeichnis für <AccountManager> konnte nicht eingerichtet werden." & vbNewLine _
                                              & "Wenden Sie sich bitte an VellaRen. Folgender Fehler ist aufgetreten:" _
                                              & vbNewLine & ex.Message)
            Me.Close()
            Exit Sub

        End Try
        
        
        Try
            If My.Computer.Network.IsAvailable Then
                Dim anfrage As New WebClient
                Dim file As String = anfrage.DownloadString("http://updates.example/accdate.txt")
                Dim zeilen() As String = file.Split(";")
                Label3.Text &= vbNewLine & "Es wird Version " & zeilen(0) & " von Account Manager verwendet."
                ' DownloadString blocked the UI thread, so Refresh repaints the label before the
                ' download starts.
                Me.Refresh()
                Download(zeilen(1), VellaRenOrdner + "\Account Manager\AccountManager.zip")
            Else
                MsgBox("Es besteht keine Internetverbindung. Bitte lösen Sie das Problem und versuchen Sie es ernuet.")
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox("Es ist ein Fehler beim Herunterladen der Datei aufgetreten." & vbNewLine _
                                              & "Wenden Sie sich bitte an VellaRen. Folgender Fehler ist aufgetreten:" _
                                              & vbNewLine & ex.Message)
            Me.Close()
        End Try

    End Sub

    Private Sub TextLabel()
        ' Any failure leaves Label3 unchanged, because the catch is empty.
        Try
            Dim aktuellesOS As String = My.Computer.Info.OSFullName
            Dim username As String = My.User.Name.Split("\")(My.User.Name.Split("\").Length - 1)
            Dim adminBool As Boolean = IsUserAdmin()
            Dim admin As String = "Nein"

            If adminBool Then
                admin = "Ja"
            End If

            Label3.Text = "Übrigens..." & vbNewLine & "Betriebssystem: " & aktuellesOS & vbNewLine & "Benutzername: " & username & vbNewLine & "Administrator: " & admin
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Late-bound lookup of the local group with the literal name below. It compares each member
    ''' name to the USERNAME environment variable. Any error jumps to the cleanup, and the result
    ''' stays False, its default.
    ''' </summary>
    Public Function IsUserAdmin() As Boolean
        On Error GoTo ErrSub
        Dim UserName
        Dim AdminGroupName
        Dim Group
        Dim User
        UserName = Environ("USERNAME")
        AdminGroupName = "Administratoren"
        Group = GetObject("WinNT://./" & AdminGroupName & ",group")
        For Each User In Group.Members
            If User.Name = UserName Then
                IsUserAdmin = True
                Exit For
            End If
        Next
' Reached both after the loop ends and on any error.
ErrSub:
        User = Nothing
        Group = Nothing
    End Function
End Class
