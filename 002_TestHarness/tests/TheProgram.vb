Imports System.Reflection

''' <summary>
''' Starts TestHarness as its user does, through its Main and My.Application, in an application
''' domain of its own: the program is its entry assembly, as Form1's look-up of the compact
''' database's provider needs, and its configuration file is TestHarness.exe.config unless a test
''' gives another. A script plays the user against the window and closes it at its end.
''' </summary>
Public Module TheProgram

    Public Sub Run(ByVal script As Action(Of User), Optional ByVal configFile As String = Nothing)
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Dim setup As New AppDomainSetup With {.ApplicationBase = folder, .ConfigurationFile = If(configFile, Path.Combine(folder, "TestHarness.exe.config"))}
        Dim domain As AppDomain = AppDomain.CreateDomain("TestHarness", Nothing, setup)
        Try
            Dim player As User = CType(domain.CreateInstanceAndUnwrap(GetType(User).Assembly.FullName, GetType(User).FullName), User)
            player.Begin(script)
            domain.ExecuteAssembly(Path.Combine(folder, "TestHarness.exe"))
            If player.Failure IsNot Nothing Then Assert.Fail(player.Failure)
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub

    ''' <summary>The main window, once its Shown handler has loaded the default transform.</summary>
    Public Function MainWindow(ByVal u As User) As Form
        Dim window As Form = u.WaitFor(Function(f) f.Name = "Form1", "main window")
        Dim transform As FieldInfo = window.GetType().GetField("Xslt1", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim deadline As Date = Date.Now.AddSeconds(20)
        While transform.GetValue(window) Is Nothing AndAlso Date.Now < deadline
            Threading.Thread.Sleep(100)
        End While
        Return window
    End Function

    ''' <summary>Clicks a button of the main window and, when it asks for one, picks a file.</summary>
    Public Sub ClickAndPick(ByVal u As User, ByVal window As Form, ByVal button As String, ByVal file As String)
        User.Click(window, button)
        u.PickFile(file)
    End Sub

    ''' <summary>The rows the viewer shows, each as its listed columns joined by "|".</summary>
    Public Function ViewerRows(ByVal window As Form, ParamArray columns() As String) As List(Of String)
        Return User.OnUI(window, Function()
                                     Dim grid As DataGridView = User.FindAll(Of DataGridView)(Viewer(window)).First()
                                     Dim view As DataView = CType(grid.DataSource, DataView)
                                     Return view.Cast(Of DataRowView)().Select(Function(r) String.Join("|", columns.Select(Function(c) r(c).ToString()))).ToList()
                                 End Function)
    End Function

    Public Function Viewer(ByVal window As Form) As Microsoft.Reporting.WinForms.ReportViewer
        Return CType(window.Controls("ReportViewer1"), Microsoft.Reporting.WinForms.ReportViewer)
    End Function

    ''' <summary>The path of a file in the test's work folder.</summary>
    Public Function Work(ByVal name As String) As String
        Return Path.Combine(Environment.CurrentDirectory, name)
    End Function

End Module

''' <summary>
''' A fresh folder that the program runs in, as the README's start command runs it from its own
''' folder: it holds a copy of the empty compact database and of the test's RDL. Its path is the
''' same for every test, since Mono's file dialog opens in the folder it was last used in.
''' </summary>
Public Class WorkFolder
    Implements IDisposable

    Private ReadOnly _previous As String = Environment.CurrentDirectory
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "TestHarness.Tests")

    Public Sub New(Optional ByVal withDatabase As Boolean = True)
        If Directory.Exists(_folder) Then Directory.Delete(_folder, True)
        Directory.CreateDirectory(_folder)
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        If withDatabase Then File.Copy(Path.Combine(bin, "xmlRSdocs.sdf"), Path.Combine(_folder, "xmlRSdocs.sdf"))
        File.Copy(Path.Combine(bin, "Documented.rdl"), Path.Combine(_folder, "Documented.rdl"))
        Environment.CurrentDirectory = _folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = _previous
        Directory.Delete(_folder, True)
    End Sub
End Class
