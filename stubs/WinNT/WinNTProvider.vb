' Stand-in for the Windows WinNT account provider that GetObject("WinNT://...") reaches on Windows.
' Compiled into the program only where the OS is not Windows (src/Pionierprogramm.vbproj).
' "WinNT://<machine>/<group>,group" reads that group from a file in the /etc/group layout
' (name:x:id:user1,user2): the file named by WINNT_GROUP_FILE, else /etc/group.
Imports System.IO

Public Module WinNTProvider

    Public Class WinNTObjekt
        Public Name As String
        Public Members As New List(Of WinNTObjekt)
    End Class

    Public Function GetObject(ByVal PathName As String) As Object
        Dim gruppe As String = PathName.Substring(PathName.LastIndexOf("/") + 1).Split(","c)(0)
        Dim datei As String = If(Environment.GetEnvironmentVariable("WINNT_GROUP_FILE"), "/etc/group")
        For Each zeile As String In File.ReadAllLines(datei)
            Dim felder() As String = zeile.Split(":"c)
            If felder.Length > 3 AndAlso felder(0) = gruppe Then
                Dim ergebnis As New WinNTObjekt With {.Name = gruppe}
                For Each benutzer As String In felder(3).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                    ergebnis.Members.Add(New WinNTObjekt With {.Name = benutzer})
                Next
                Return ergebnis
            End If
        Next
        Throw New ArgumentException("Die Gruppe " & gruppe & " wurde nicht gefunden.")
    End Function
End Module
