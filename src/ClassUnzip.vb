Imports System.IO.Compression

Public Class ClassUnzip

    Private ZipDatei As String
    Private Ziel As String
    Public Event UnzipFinishd()

    Public Sub New(ByVal ZipDatei As String, ByVal Ziel As String)
        Me.ZipDatei = ZipDatei
        Me.Ziel = Ziel
    End Sub

    ''' <summary>
    ''' Extracts the archive into the target folder, then raises UnzipFinishd; if extraction throws,
    ''' the event is never raised.
    ''' </summary>
    Public Sub UnzipNow()
        ZipFile.ExtractToDirectory(ZipDatei, Ziel)
        RaiseEvent UnzipFinishd()
    End Sub
End Class
