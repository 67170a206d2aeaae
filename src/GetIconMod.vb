' Returns a copy of an existing file's associated icon as a bitmap, or Nothing when the file is
' missing. The copy stays valid after the icon and the intermediate bitmap are disposed.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Drawing
Imports System.IO

Namespace DeltaLauncher
Module GetIconMod
    Public Function GetIcon(ByVal exePath As String) As Bitmap

        If File.Exists(exePath) Then

            Using associatedIcon As Icon = Icon.ExtractAssociatedIcon(exePath)
                If associatedIcon IsNot Nothing Then
                    Using iconBitmap As Bitmap = associatedIcon.ToBitmap()
                        Return New Bitmap(iconBitmap)
                    End Using
                End If
            End Using

        End If

        Return Nothing

    End Function

End Module
End Namespace
