' Shared helpers: Windows profile (INI) calls, an OS version test, snapping a font size to a fixed
' ladder, recursive directory sizes, lenient string-to-number parsing, random folder names, and
' setting a form's taskbar flag in a way that also works on Mono. The functions are independent of
' one another. The only state that lasts between calls is the Random held by TempFolderName.
Option Explicit On
Option Strict On
Imports System.Windows.Forms

Friend Module Generic_Module
#Region "API"
    ''' <summary>
    ''' Auto picks the Unicode or ANSI export and marshals the strings to match. For
    ''' GetPrivateProfileString the caller supplies a StringBuilder with room for at least nSize
    ''' characters.
    ''' </summary>
    Public Declare Auto Function WritePrivateProfileString Lib "KERNEL32.DLL" (ByVal lpAppName As String, _
      ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Public Declare Auto Function GetPrivateProfileString Lib "KERNEL32.DLL" (ByVal lpAppName As String, _
      ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, _
      ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Public Declare Auto Function GetPrivateProfileInt Lib "KERNEL32.DLL" (ByVal lpAppName As String, _
      ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
#End Region

    <DebuggerStepThrough()> Public Function GetOsType() As Boolean
        Dim objOsVersion As System.OperatingSystem = System.Environment.OSVersion
        ' Major plus Minor/10 becomes one number, so version 6.1 gives 6.1 and returns False, 6.2
        ' returns True, and any major version of 7 or more returns True.
        Dim sngCurrentOs As Single = Convert.ToSingle(objOsVersion.Version.Major + _
                                        objOsVersion.Version.Minor / 10)

        Return sngCurrentOs > 6.1F
    End Function

    <DebuggerStepThrough()> Public Function GetNearFontSize(ByVal value As Single) As Single
        Dim fl As New List(Of Single)
        ' The loop builds a ladder of 20 sizes, five steps from each of 6, 9, 12 and 15: 6, 6.55,
        ' 7.15, 7.75, 8.35, 9, 9.55 and so on, up to 17.35.
        For i As Integer = 6 To 15 Step 3
            fl.Add(i)
            '↓フォント幅の調整用
            fl.Add(i + 0.55F)
            fl.Add(i + 1.15F)
            fl.Add(i + 1.75F)
            fl.Add(i + 2.35F)
        Next
        ' The first ladder entry above value is found, and the nearer of it and its lower
        ' neighbour is returned, with ties going up. For 7.0 the entry is 7.15: 7.0 - 6.55 = 0.45
        ' against 0.15, so 7.15 is returned. Below 6 the result is 6, and 17.35 or more gives -1.
        For i As Integer = 0 To fl.Count - 1
            If value < fl(i) Then
                If i = 0 Then Return fl(i)
                Dim l As Single = value - fl(i - 1)
                Dim r As Single = fl(i) - value
                If l < r Then Return fl(i - 1) Else Return fl(i)
            End If
        Next
        Return -1.0F
    End Function

    <DebuggerStepThrough()> Public Function GetDirectorySize(ByVal DirPath As String) As Long
        Dim objDirInfo As New System.IO.DirectoryInfo(DirPath)
        ' The path overload only wraps the path in a DirectoryInfo and defers to the recursive
        ' overload.
        Return GetDirectorySize(objDirInfo)
    End Function

    <DebuggerStepThrough()> Public Function GetDirectorySize(ByVal DirInfo As System.IO.DirectoryInfo) As Long
        Dim mySize As Long = 0
        '所属ファイルの容量を加算
        Try
            Dim finfo As System.IO.FileInfo
            For Each finfo In DirInfo.GetFiles
                mySize = mySize + finfo.Length
            Next finfo
        Catch ex As Exception

        End Try
        '所属サブディレクトリの容量を加算（再帰）
        Try
            Dim dinfo As System.IO.DirectoryInfo
            ' Each subfolder is sized by recursion. Its own failures stay inside that call, so one
            ' unreadable branch only drops its own bytes.
            For Each dinfo In DirInfo.GetDirectories
                mySize = mySize + GetDirectorySize(dinfo)
            Next dinfo
        Catch ex As Exception

        End Try

        Return mySize
    End Function

    <DebuggerStepThrough()> Public Function StringToInteger(ByVal value As String, Optional ByVal CommaExclusion As Boolean = False) As Integer
        If CommaExclusion = True Then value = value.Replace(",", "")
        If String.IsNullOrEmpty(value) = True Then Return 0
        Dim s As Integer
        ' Only leading spaces, an optional sign and digits are kept, and trailing text is ignored.
        ' "  -12abc" parses as -12. "abc" matches an empty string, which TryParse rejects, giving
        ' 0, as does a value beyond Integer range. "1,234" gives 1 unless commas are removed
        ' first, which gives 1234.
        Dim exp As New System.Text.RegularExpressions.Regex("^(\s*)?[\+-]?\d*")
        Dim m As System.Text.RegularExpressions.Match = exp.Match(value)
        If m.Success = True AndAlso Integer.TryParse(m.Value, s) = True Then Return s Else Return 0
    End Function

    <DebuggerStepThrough()> Public Function StringToDouble(ByVal value As String, Optional ByVal CommaExclusion As Boolean = False) As Double
        If CommaExclusion = True Then value = value.Replace(",", "")
        If String.IsNullOrEmpty(value) = True Then Return 0.0R
        Dim s As Double
        ' The same prefix rule with an optional fraction, so "3.5kg" gives 3.5 and an unparsable
        ' prefix gives 0.
        Dim exp As New System.Text.RegularExpressions.Regex("^(\s*)?[\+-]?\d*(\.\d*)?")
        Dim m As System.Text.RegularExpressions.Match = exp.Match(value)
        If m.Success = True AndAlso Double.TryParse(m.Value, s) = True Then Return s Else Return 0.0R
    End Function

    <DebuggerStepThrough()> Public Function StringToBoolean(ByVal value As String) As Boolean
        Dim b As Boolean
        ' Any text Boolean.TryParse rejects, including Nothing, yields False.
        If Boolean.TryParse(value, b) = True Then Return b Else Return False
    End Function

    <DebuggerStepThrough()> Public Function TempFolderName(ByVal length As Integer) As String
        ' The length is clamped to 6..16, so 3 becomes 6 and 40 becomes 16.
        If length < 6 Then length = 6 Else If length > 16 Then length = 16
        Dim s As New System.Text.StringBuilder(length)
        ' A Static Random is created once and shared by all calls, so calls in quick succession
        ' continue one sequence instead of reseeding.
        Static rnd As New Random
        For i As Integer = 1 To length
            ' Each character is drawn independently from the 69-character set, so repeats are
            ' possible.
            Dim index As Integer = rnd.Next("0123456789+-=^[]_abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ".Length)
            Dim chr As Char = CChar("0123456789+-=^[]_abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(index, 1))
            s.Append(chr)
        Next
        Return s.ToString()
    End Function

    ''' <summary>
    ''' Sets frm.ShowInTaskbar. Mono rebuilds a window whose ShowInTaskbar changes, raises Load
    ''' again and leaves the old child windows over the new ones. There the value is kept without
    ''' the rebuild, and a shown window is withdrawn until the window manager has let go of it, so
    ''' that it reads the value when the window is shown again.
    ''' </summary>
    Public Sub SetShowInTaskbar(ByVal frm As Form, ByVal value As Boolean)
        ' Off Mono, or before a handle exists, there is no window to rebuild and the normal
        ' property setter is used.
        If Type.GetType("Mono.Runtime") Is Nothing OrElse Not frm.IsHandleCreated Then
            frm.ShowInTaskbar = value
            Return
        End If
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim shown As Boolean = frm.Visible
        If shown Then
            frm.Visible = False
            ' DoEvents processes the hide, and the pause gives the window manager time before the
            ' style change.
            Application.DoEvents()
            Threading.Thread.Sleep(200)
        End If
        ' Writing Form's private backing field skips the setter that would rebuild the window.
        ' UpdateStyles then reapplies the window styles from the new value.
        GetType(Form).GetField("show_in_taskbar", flags).SetValue(frm, value)
        GetType(Control).GetMethod("UpdateStyles", flags).Invoke(frm, Nothing)
        ' The earlier visibility is restored, so a hidden form stays hidden.
        frm.Visible = shown
    End Sub

End Module
