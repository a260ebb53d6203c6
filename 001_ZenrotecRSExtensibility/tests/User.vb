Imports System.Reflection
Imports System.Threading

''' <summary>
''' Plays the user's part of a test from a second thread while the code under test runs its
''' dialogs' message loops on its own thread: it waits for a dialog, reads it, types and clicks.
''' Work on a window is marshalled to the window's thread. When the script ends, any dialog
''' still open is closed, so no test hangs on one.
''' </summary>
Public Class User
    Inherits MarshalByRefObject

    Private Const TimeoutSeconds As Integer = 20
    Private _failure As String
    Private _thread As Thread

    ''' <summary>Runs the code under test on this thread while the script plays on another.</summary>
    Public Shared Sub Play(ByVal script As Action(Of User), ByVal code As Action)
        Dim user As New User
        user.Begin(script)
        code()
        user._thread.Join(TimeSpan.FromSeconds(TimeoutSeconds))
        If user.Failure IsNot Nothing Then Assert.Fail(user.Failure)
    End Sub

    Public ReadOnly Property Failure() As String
        Get
            Return _failure
        End Get
    End Property

    ''' <summary>Starts the script on a thread of its own.</summary>
    Public Sub Begin(ByVal script As Action(Of User))
        _thread = New Thread(Sub()
                                 Try
                                     script(Me)
                                 Catch ex As Exception
                                     _failure = ex.ToString()
                                 Finally
                                     CloseAll()
                                 End Try
                             End Sub)
        _thread.IsBackground = True
        _thread.Start()
    End Sub

    ''' <summary>The open forms, topmost last.</summary>
    Public Shared Function OpenForms() As List(Of Form)
        For attempt As Integer = 1 To 20
            Try
                Return Application.OpenForms.Cast(Of Form).ToList()
            Catch ex As InvalidOperationException
                Thread.Sleep(50) ' the collection changed while it was read
            End Try
        Next
        Return New List(Of Form)
    End Function

    ''' <summary>Waits for the topmost open form to be one that matches.</summary>
    Public Function WaitFor(ByVal matches As Func(Of Form, Boolean), ByVal what As String) As Form
        Dim deadline As Date = Date.Now.AddSeconds(TimeoutSeconds)
        While Date.Now < deadline
            Dim top As Form = OpenForms().LastOrDefault()
            If top IsNot Nothing AndAlso top.IsHandleCreated AndAlso top.Visible AndAlso matches(top) Then
                ' Let the form finish showing before it is used.
                Thread.Sleep(100)
                Return top
            End If
            Thread.Sleep(100)
        End While
        Throw New TimeoutException("No " & what & " showed; open: " & String.Join(", ", OpenForms().Select(Function(f) f.Text)))
    End Function

    Public Function Dialog(Of T As Form)() As T
        Return CType(WaitFor(Function(f) TypeOf f Is T AndAlso f.Modal, GetType(T).Name), T)
    End Function

    Public Shared Function OnUI(Of T)(ByVal control As Control, ByVal work As Func(Of T)) As T
        Return CType(control.Invoke(work), T)
    End Function

    ''' <summary>Clicks without waiting, since a click may open a dialog of its own.</summary>
    Public Shared Sub Click(ByVal control As Control, ByVal name As String)
        control.BeginInvoke(New MethodInvoker(Sub() CType(control.Controls.Find(name, True)(0), Button).PerformClick()))
    End Sub

    ''' <summary>Presses a button that closes the dialog, and waits until it has closed.</summary>
    Public Sub Press(ByVal dialog As Form, ByVal name As String)
        Click(dialog, name)
        Gone(dialog)
    End Sub

    ''' <summary>Waits for a message box, answers it and returns "caption: text".</summary>
    Public Function Message(Optional ByVal answer As DialogResult = DialogResult.OK) As String
        Dim box As Form = WaitFor(Function(f) f.GetType().Name = "MessageBoxForm", "message box")
        Dim shown As String = OnUI(box, Function()
                                            Dim text As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                            box.DialogResult = answer
                                            Return box.Text & ": " & CStr(text.GetValue(box))
                                        End Function)
        Gone(box)
        Return shown
    End Function

    ''' <summary>Types into the file dialog's name box and opens, or cancels when path is Nothing.</summary>
    Public Sub PickFile(ByVal path As String)
        Dim picker As Form = WaitFor(Function(f) f.GetType().Name = "DialogForm", "file dialog")
        OnUI(picker, Function()
                         Dim name As ComboBox = picker.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                         name.Text = path
                         Dim button As String = If(path Is Nothing, "Cancel", "Open")
                         picker.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
                         Return True
                     End Function)
        Gone(picker)
    End Sub

    ''' <summary>Types into a text-entry dialog (InputBox, InputTextBox) and presses OK.</summary>
    Public Sub Type(ByVal entry As Form, ByVal text As String)
        OnUI(entry, Function()
                        FindAll(Of TextBox)(entry).First().Text = text
                        FindAll(Of Button)(entry).First(Function(b) b.Text = "OK").PerformClick()
                        Return True
                    End Function)
        Gone(entry)
    End Sub

    ''' <summary>
    ''' Waits until an answered dialog has closed and its ShowDialog has returned, so that the
    ''' script's next click comes after the code that follows it.
    ''' </summary>
    Public Sub Gone(ByVal dialog As Form)
        Dim deadline As Date = Date.Now.AddSeconds(TimeoutSeconds)
        While (dialog.Visible OrElse dialog.Modal) AndAlso Not dialog.IsDisposed AndAlso Date.Now < deadline
            Thread.Sleep(50)
        End While
    End Sub

    Public Shared Function FindAll(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each child As Control In parent.Controls
            If TypeOf child Is T Then found.Add(CType(child, T))
            found.AddRange(FindAll(Of T)(child))
        Next
        Return found
    End Function

    ''' <summary>Fails when a dialog is open over owner, once owner's thread is free again.</summary>
    Public Shared Sub NoDialog(ByVal owner As Form)
        Dim open As String = OnUI(owner, Function() String.Join(", ", OpenForms().Where(Function(f) f.Modal).Select(Function(f) f.Text)))
        Assert.True(open = "", "Unexpected dialog: " & open)
    End Sub

    Private Shared Sub CloseAll()
        For attempt As Integer = 1 To 10
            Dim open As List(Of Form) = OpenForms()
            If open.Count = 0 Then Return
            Dim top As Form = open.Last()
            Try
                top.Invoke(New MethodInvoker(Sub()
                                                 If top.Modal Then top.DialogResult = DialogResult.Cancel Else top.Close()
                                             End Sub))
            Catch ex As Exception
                ' it closed meanwhile
            End Try
            Thread.Sleep(200)
        Next
    End Sub
End Class
