Imports System.IO

''' <summary>
''' Never shown. Module1 points FileSystemWatcher1 at the Downloads folder and pumps its events with
''' DoEvents while Timer1, the run flag, stays enabled.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' A finished download (a new file, or a browser's temporary file renamed to its final name) of
    ''' an extension file is moved into the data folder's Environments, replacing an older copy.
    ''' </summary>
    Private Sub FileSystemWatcher1_Created(sender As Object, e As FileSystemEventArgs) Handles FileSystemWatcher1.Created, FileSystemWatcher1.Renamed
        On Error Resume Next
        ' Some watchers report the whole path in e.Name; only the file name is kept.
        Dim name As String = Path.GetFileName(e.Name)
        If LCase(Path.GetExtension(name)) <> ".kaminfeuer5" Then Exit Sub
        My.Computer.FileSystem.MoveFile(FileSystemWatcher1.Path & name, WorkDir & "Environments\" & name, True)
    End Sub
End Class
