Imports System.Reflection

''' <summary>
''' Reaches the forms' private handlers and fields, as their events and the designer do.
''' </summary>
Friend Module TestHelper
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>Calls the private method of that name whose parameter count fits.</summary>
    Public Function Invoke(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        For Each m As MethodInfo In target.GetType().GetMethods(Flags)
            If m.Name = name AndAlso m.GetParameters().Length = args.Length Then Return m.Invoke(target, args)
        Next
        Throw New MissingMethodException(target.GetType().Name, name)
    End Function

    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, Flags).GetValue(target)
    End Function

    ''' <summary>Gives the program the command line it is started with, in place of the test runner's.</summary>
    Public Sub SetCommandLine(ByVal ParamArray args() As String)
        Dim app As Object = GetType(Form_Main).Assembly.GetType("UserLib.My.MyProject").GetProperty("Application", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Flags).SetValue(app, New ObjectModel.ReadOnlyCollection(Of String)(args))
    End Sub

    Public Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, Flags).SetValue(target, value)
    End Sub

    ''' <summary>
    ''' Plays the window manager, which Xvfb lacks: the form's window takes that state as Mono reads
    ''' it when the manager changes _NET_WM_STATE, and gets the WM_WINDOWPOSCHANGED Mono sends then.
    ''' </summary>
    Public Sub WindowManagerSets(ByVal frm As Form, ByVal state As FormWindowState)
        Dim hwnd As Object = GetType(Form).Assembly.GetType("System.Windows.Forms.Hwnd").GetMethod("ObjectFromHandle").Invoke(Nothing, {frm.Handle})
        Settle()
        SetField(hwnd, "cached_window_state", state)
        Invoke(frm, "WndProc", Message.Create(frm.Handle, &H47, IntPtr.Zero, IntPtr.Zero))
        Settle()
    End Sub

    ''' <summary>Lets the X server's answers to the form's last changes arrive and be handled.</summary>
    Private Sub Settle()
        For i As Integer = 1 To 5
            Threading.Thread.Sleep(50)
            Application.DoEvents()
        Next
    End Sub
End Module
