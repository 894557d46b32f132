' Allows one running instance: if another process already owns the named mutex, its window is
' found by title and brought forward; otherwise the menu form runs.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Threading

Module Program

    ''' <summary>
    ''' Kept in a module field so the owned mutex stays alive while the menu form runs.
    ''' </summary>
    Private _mutex As Mutex
    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Public Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

    <STAThread()> _
    Sub Main()
        _mutex = New Mutex(False, "WordRep")

        If (Not _mutex.WaitOne(0, False)) Then
            ActivateWindow("ワードリプレイサー")
        Else
            Application.Run(New frmMenu)
        End If
    End Sub

    Public Sub ActivateWindow(ByVal winTitle As String)
        Dim hWnd As IntPtr
        hWnd = FindWindow(Nothing, winTitle)
        If (Not hWnd.Equals(IntPtr.Zero)) Then
            SetForegroundWindow(hWnd)
        End If
    End Sub

End Module
