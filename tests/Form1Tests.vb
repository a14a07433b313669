Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports NUnit.Framework

' Runs against the update-server stand-in on stubs/updates, reached through http_proxy (see test.sh).
<TestFixture>
Public Class Form1Tests

    ''' <summary>
    ''' Folder the tests expect the program to install into, below the user's temp folder; its
    ''' contents are compared with the package after a run.
    ''' </summary>
    Private Ziel As String = Path.Combine(Path.GetTempPath(), "VellaRen", "Account Manager")
    ''' <summary>
    ''' Four levels up from the test output folder lies stubs/updates, the folder the update server
    ''' serves; accdate.txt and the AccountManager package folder come from here.
    ''' </summary>
    Private Updates As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "..", "stubs", "updates")
    Private Meldungen As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks only while messages are pumped, which happens in Warten and
    ''' inside a modal message box's own loop.
    ''' </summary>
    Private WithEvents MeldungSchliesser As New Timer With {.Interval = 200}

    ' The program's own default forms (My.Forms), the ones that Form1 and Form2 use.
    Private Function ProgrammFormulare() As Object
        ' Late-bound access to the non-public My.Forms property returns the same default Form1
        ' instance that Form2's handler closes, so closing Form2 can be observed here.
        Return GetType(Form1).Assembly.GetType("Pionierprogramm.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    ' A MsgBox is modal: note its text and close it.
    Private Sub MeldungSchliesser_Tick(sender As Object, e As EventArgs) Handles MeldungSchliesser.Tick
        ' The list is copied first because closing a form removes it from OpenForms during the
        ' loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Meldungen.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                f.Close()
            End If
        Next
    End Sub

    Private Sub Warten(ByVal bedingung As Func(Of Boolean))
        ' After 30 seconds the loop gives up without failing, and the asserts that follow then
        ' report what went wrong.
        Dim ende As Date = Now.AddSeconds(30)
        Do Until bedingung() OrElse Now > ende
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    <SetUp>
    Public Sub StarteMeldungSchliesser()
        Meldungen.Clear()
        MeldungSchliesser.Start()
    End Sub

    <TearDown>
    Public Sub StoppeMeldungSchliesser()
        MeldungSchliesser.Stop()
    End Sub

    <Test>
    Public Sub InstalliertDasPaketUndZeigtForm2()
        ' An old file placed in the target folder must be gone after installing.
        Directory.CreateDirectory(Ziel)
        File.WriteAllText(Path.Combine(Ziel, "alt.txt"), "alt")
        Dim form1 As Form1 = ProgrammFormulare().Form1
        form1.Show()
        ' The form hiding itself is taken as the sign that the update run has finished.
        Warten(Function() Not form1.Visible)

        Assert.That(Meldungen, [Is].Empty)
        ' The expected version is the text before the first semicolon, so a file reading 2.1;x
        ' gives 2.1.
        Dim version As String = File.ReadAllText(Path.Combine(Updates, "accdate.txt")).Split(";"c)(0)
        Assert.That(form1.Controls("Label3").Text, Does.Contain("Es wird Version " & version & " von Account Manager verwendet."))
        Assert.That(form1.Controls("Label2").Text, Does.EndWith("100% abgeschlossen."))
        For Each datei As String In Directory.GetFiles(Path.Combine(Updates, "AccountManager"))
            Assert.That(File.ReadAllText(Path.Combine(Ziel, Path.GetFileName(datei))), [Is].EqualTo(File.ReadAllText(datei)))
        Next
        Assert.That(File.Exists(Path.Combine(Ziel, "alt.txt")), [Is].False)
        ' Single fails if no Form2 or more than one is open.
        Dim form2 As Form2 = Application.OpenForms.OfType(Of Form2).Single()
        Assert.That(form2.Visible)

        form2.Close()
        Assert.That(form1.IsDisposed, "Form2 schließt Form1 und damit das Programm")
    End Sub

    ' Reaches the stand-in (http_proxy) for the version file, and a closed port for the archive.
    Private Class ProxyOhneArchiv
        Implements IWebProxy
        Public Property Credentials As ICredentials Implements IWebProxy.Credentials
        Public Function GetProxy(ziel As Uri) As Uri Implements IWebProxy.GetProxy
            Return New Uri(If(ziel.AbsolutePath.EndsWith(".zip"), "http://127.0.0.1:9", Environment.GetEnvironmentVariable("http_proxy")))
        End Function
        Public Function IsBypassed(ziel As Uri) As Boolean Implements IWebProxy.IsBypassed
            Return False
        End Function
    End Class

    <TestCase(False, TestName:="MeldetFehlerWennDerUpdateServerNichtErreichbarIst")>
    <TestCase(True, TestName:="MeldetFehlerWennDasPaketNichtHeruntergeladenWird")>
    Public Sub MeldetFehlerUndSchliesst(ByVal nurDasPaketFehlt As Boolean)
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        ' With True only .zip requests are sent to the closed port; with False every request is,
        ' so even the version file cannot be fetched.
        WebRequest.DefaultWebProxy = If(nurDasPaketFehlt, New ProxyOhneArchiv, New WebProxy("http://127.0.0.1:9"))
        Try
            Dim form1 As Form1 = ProgrammFormulare().Form1
            form1.Show()
            Warten(Function() form1.IsDisposed)

            Assert.That(Meldungen, Has.One.StartsWith("Es ist ein Fehler beim Herunterladen der Datei aufgetreten."))
            Assert.That(form1.IsDisposed)
            Assert.That(Directory.GetFiles(Ziel, "*.txt"), [Is].Empty)
            Assert.That(Application.OpenForms.OfType(Of Form2), [Is].Empty)
        Finally
            ' Restoring the shared default proxy keeps later tests on http_proxy.
            WebRequest.DefaultWebProxy = proxy
        End Try
    End Sub

    <Test>
    Public Sub IsUserAdminLiestDieGruppeAdministratoren()
        Dim gruppen As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("WINNT_GROUP_FILE", gruppen)
        Environment.SetEnvironmentVariable("USERNAME", "pionier")
        Using form1 As New Form1
            File.WriteAllText(gruppen, "root:x:0:" & vbLf & "Administratoren:x:544:verwalter,pionier,gast" & vbLf)
            Assert.That(form1.IsUserAdmin(), [Is].True)
            ' Now pionier is only in root, so the result must depend on membership of
            ' Administratoren alone.
            File.WriteAllText(gruppen, "root:x:0:pionier" & vbLf & "Administratoren:x:544:verwalter,gast" & vbLf)
            Assert.That(form1.IsUserAdmin(), [Is].False)
        End Using
        File.Delete(gruppen)
    End Sub
End Class
