' Declares native Win32 calls for reading and setting a window's visual theme, plus helpers that
' empty the calling thread's message queue. Each WinMessage helper loops PeekMessage with
' PM_REMOVE until no matching message is left, so every message it sees is taken off the queue.
' The two Clear overloads pass only mouse move, mouse leave, left button up and paint messages on
' to DispatchMessage and drop the rest. KeyCheck takes only keyboard messages for one window,
' drops them all, and reports whether a given key was among them.
#Region " Imports Directives "

Imports System.Runtime.InteropServices

#End Region

''' <summary>
''' コントロールのテーマを設定・取得するためのクラスです。
''' </summary>
Public Class ThemeEx
    ''' <param name="hWnd">テーマを取得するコントロールのウィンドウハンドル</param>
    ''' <returns>配置されているテーマのIntPtr</returns>
    ''' <remarks>コントロールに適用されているテーマを取得します。</remarks>
    <DllImport("uxtheme.dll")> _
    Public Shared Function GetWindowTheme( _
      ByVal hWnd As IntPtr _
    ) As IntPtr
    End Function

    ''' <param name="hwnd">テーマを設定するコントロールのウィンドウハンドル</param>
    ''' <param name="subAppName">サブ アプリケーション名。アプリケーションに固有のテーマを使用しない場合は Nothing でも構いません。</param>
    ''' <param name="subIdList">新規に適用するテーマ名。デフォルト テーマにする場合は Nothing でも構いません。</param>
    ''' <returns>S_OK が返されれば成功です。</returns>
    ''' <remarks>指定したコントロールにテーマを適用します。</remarks>
    <DllImport("uxtheme.dll", CharSet:=CharSet.Unicode)> _
    Public Shared Function SetWindowTheme( _
      ByVal hwnd As IntPtr, _
      ByVal subAppName As String, _
      ByVal subIdList As String _
    ) As Integer
    End Function

End Class

''' <summary>
''' Debugger stepping skips over every member of this class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public Class WinMessage
#Region "Win32 API Declarations"
#Region "Enumulations"
    Private Const PM_REMOVE As Integer = &H1
    Private Const PM_NOREMOVE As Integer = &H0

    Private Const WM_PAINT As Integer = &HF
    ''' <summary>
    ''' WM_KEYFIRST and WM_KEYLAST bound the keyboard message range that KeyCheck passes as the
    ''' PeekMessage filter.
    ''' </summary>
    Private Const WM_KEYFIRST As Integer = &H100
    Private Const WM_KEYLAST As Integer = &H108
    Private Const WM_MOUSEMOVE As Integer = &H200
    Private Const WM_LBUTTONUP As Integer = &H202
    Private Const WM_MOUSELEAVE As Integer = &H2A3
#End Region

#Region "Structures"
    ''' <summary>
    ''' Sequential layout makes this match the native POINT, so it can sit inside MSG.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

    ''' <summary>
    ''' Field order and types must follow the native MSG layout, because PeekMessage fills this
    ''' structure in place; reordering fields would scramble the values read back.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure MSG
        Dim hwnd As IntPtr
        Dim message As Integer
        Dim wParam As IntPtr
        Dim lParam As IntPtr
        Dim time As Integer
        Dim pt As POINTAPI
    End Structure
#End Region

#Region "Procedures"
    ''' <summary>
    ''' ByRef lets PeekMessage write the retrieved message into the caller's MSG; the result is True
    ''' while a message was available.
    ''' </summary>
    Private Declare Auto Function PeekMessage Lib "User32.dll" ( _
        ByRef lpMsg As MSG, _
        ByVal hwnd As IntPtr, _
        ByVal wMsgFilterMin As Integer, _
        ByVal wMsgFilterMax As Integer, _
        ByVal wRemoveMsg As Integer _
        ) As Boolean

    Private Declare Auto Function DispatchMessage Lib "user32.dll" ( _
        ByRef lpMsg As MSG _
        ) As IntPtr
#End Region

#End Region

    ''' <summary>
    ''' メッセージキューに存在するメッセージのクリア処理。
    ''' メッセージキューにたまっているWin32 APIメッセージのうち、①マウスムーブメッセージ、②ペイントメッセージ のみに限り、
    ''' 処理を行い、それ以外のメッセージをクリアします。
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub Clear()
        Dim objMSG As New MSG
        ' A Nothing window handle with a 0 to 0 filter takes every message queued for the calling
        ' thread, whatever its window or type.
        While (PeekMessage(objMSG, Nothing, 0, 0, PM_REMOVE) = True)

            Select Case objMSG.message
                ' Messages not listed here were already removed by PM_REMOVE and are dropped
                ' without being handled.
                Case WM_MOUSEMOVE, WM_MOUSELEAVE, WM_LBUTTONUP, WM_PAINT
                    DispatchMessage(objMSG)
            End Select

        End While
    End Sub
    ''' <summary>
    ''' メッセージキューに存在するメッセージのクリア処理。
    ''' </summary>
    ''' <param name="Frm">Win32 APIメッセージを取得中のフォーム</param>
    ''' <param name="SleepTime">クリア処理全体の終了を保留する時間</param>
    ''' <remarks></remarks>
    Public Shared Sub Clear(ByVal Frm As IWin32Window, Optional ByVal SleepTime As Integer = 100)
        Dim objMSG As New MSG
        Dim cntBreak As Integer
        ' With no positive wait, the queue is drained exactly once with no sleep.
        If (SleepTime <= 0) Then
            'sleepTimeは、最後に１回だけPeekMessageのループを抜ける処理を行います。
            SleepTime = 0
            cntBreak = 1
        Else
            'cntBreakは、System.Threading.Thread.Sleepで、Win32 APIメッセージの取得を保留する総回数
            cntBreak = SleepTime \ 100
            If (cntBreak = 0) Then
                cntBreak = 1
            Else
                SleepTime = 100
            End If
        End If
        With Frm
            ' Each pass sleeps first, so messages that arrive during the wait are removed in that
            ' same pass.
            For i As Integer = 1 To cntBreak
                If (SleepTime > 0) Then
                    'タイマーオン中の時間休止
                    Threading.Thread.Sleep(SleepTime)
                End If
                ' Only messages for Frm's handle are taken here; messages for other windows stay
                ' queued.
                While (PeekMessage(objMSG, .Handle, 0, 0, PM_REMOVE) = True)
                    Select Case objMSG.message
                        Case WM_MOUSEMOVE, WM_MOUSELEAVE, WM_LBUTTONUP, WM_PAINT
                            DispatchMessage(objMSG)
                    End Select
                End While
            Next i
        End With
    End Sub
    ''' <summary>
    ''' メッセージキューに存在する、指定の入力キーが押されたかどうか。
    ''' </summary>
    ''' <param name="Frm">Win32 APIメッセージを取得中のフォーム</param>
    ''' <param name="CheckKey">検索する入力キー</param>
    ''' <returns>true:CheckKeyが押されました。</returns>
    ''' <remarks></remarks>
    Public Shared Function KeyCheck(ByVal Frm As IWin32Window, ByVal CheckKey As System.Windows.Forms.Keys) As Boolean
        Dim KeyFound As Boolean
        Dim objMSG As New MSG
        ' Every keyboard message for the window is removed, whether it matches or not, so pending
        ' keystrokes are discarded.
        While (PeekMessage(objMSG, Frm.Handle, WM_KEYFIRST, WM_KEYLAST, PM_REMOVE) = True)

            ' Comparing wParam with the Keys value works because wParam holds the virtual key
            ' code. The loop keeps going after a match so the rest of the keyboard queue is still
            ' drained.
            If (objMSG.wParam = CInt(CheckKey)) Then
                KeyFound = True
            End If

        End While
        Return KeyFound
    End Function

End Class
