' Win32 helpers for WinForms: a cue-banner placeholder setter for text boxes, and one shared
' bitmap taken from the first icon in user32.dll. The bitmap is built once in the module's
' constructor.
Imports System.Windows.Forms

Namespace DeltaLauncher
Module UIHelpersMod
    Const ECM_FIRST As Integer = &H1500
    Const EM_SETCUEBANNER As Integer = ECM_FIRST + 1

    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer
    Private Declare Function ExtractIcon Lib "shell32.dll" (ByVal hInst As IntPtr, ByVal lpszExeFileName As String, ByVal nIconIndex As Integer) As IntPtr
    Private Declare Function DestroyIcon Lib "user32.dll" Alias "DestroyIcon" (ByVal handle As IntPtr) As Boolean

    Public ReadOnly DefaultFilePlaceholder As Bitmap
    Public Sub SetTextboxPlaceholder(textBox As TextBox, placeholderText As String)
        ' wParam 0 hides the cue banner while the box has focus.
        SendMessage(textBox.Handle, EM_SETCUEBANNER, 0, placeholderText)
    End Sub

    Sub New()
        Dim ptr As IntPtr = ExtractIcon(IntPtr.Zero, "user32.dll", 0)
        If ptr <> IntPtr.Zero Then
            ' The bitmap is copied out before the Icon wrapper is disposed. DestroyIcon then frees
            ' the handle, because Icon.FromHandle does not own it.
            Using ico As Icon = Icon.FromHandle(ptr)
                DefaultFilePlaceholder = ico.ToBitmap()
            End Using
            DestroyIcon(ptr)
        Else
            ' If extraction fails, a blank 32 by 32 bitmap keeps DefaultFilePlaceholder non-null.
            DefaultFilePlaceholder = New Bitmap(32, 32)
        End If
    End Sub

End Module
End Namespace
