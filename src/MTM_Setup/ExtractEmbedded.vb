' Writes an embedded resource of the running assembly out to a file, and separately tells the
' Windows shell that file associations changed so it refreshes icons and handlers; the two helpers
' share no state and can be called in any order.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Reflection

Namespace MTM_Setup
Module ExtractEmbedded

    <DllImport("Shell32.dll", CharSet:=CharSet.Ansi)>
    Private Function SHChangeNotify(wEventID As Integer, uFlags As Integer, dwItem1 As Integer, dwItem2 As Integer) As Integer
    End Function
    Sub NotifyAssociationsChanged()
        ' Event 0x8000000 is the shell's association-changed event; flags and both item arguments
        ' are zero because this event needs no items.
        SHChangeNotify(&H8000000, 0, 0, 0)
    End Sub

    Sub SaveToDisk(resourceName As String, fileName As String)
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        For Each item As String In asm.GetManifestResourceNames
            ' Case-insensitive substring match, so "app.exe" also matches
            ' "MTM_Setup.Resources.app.exe"; the first matching name wins.
            If item.ToLower.IndexOf(resourceName.ToLower) <> -1 Then
                Using resFilestream As Stream = asm.GetManifestResourceStream(item)
                    If resFilestream IsNot Nothing Then
                        Using br As New System.IO.BinaryReader(resFilestream)
                            Dim ba() As Byte = br.ReadBytes(CInt(resFilestream.Length))
                            ' FileMode.Create overwrites any existing file at fileName.
                            Using fs As New System.IO.FileStream(fileName, System.IO.FileMode.Create)
                                Using bw As New System.IO.BinaryWriter(fs)
                                    bw.Write(ba)
                                    bw.Close()
                                End Using
                            End Using
                        End Using
                    End If
                End Using
                ' Stops after the first match even when its stream was Nothing; with no match
                ' nothing is written and no error is raised.
                Return
            End If
        Next
    End Sub
End Module
End Namespace
