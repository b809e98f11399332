' Stand-in for the Windows clipboard behind System.Windows.Forms.Clipboard: Mono's clipboard
' carries text only, so a picture copied or pasted would be lost. This one hands the X11
' clipboard to Debian's xclip, pictures as PNG and text as UTF-8, with only the members the
' program calls.
Namespace Global.System.Windows.Forms

    Public NotInheritable Class Clipboard

        Private Sub New()
        End Sub

        ''' <summary>Puts a picture or a text on the clipboard, where other programs find it.</summary>
        Public Shared Sub SetDataObject(ByVal data As Object)
            Dim bytes As Byte()
            Dim target As String
            If TypeOf data Is Drawing.Image Then
                Using stream As New IO.MemoryStream()
                    CType(data, Drawing.Image).Save(stream, Drawing.Imaging.ImageFormat.Png)
                    bytes = stream.ToArray()
                End Using
                target = "image/png"
            Else
                bytes = Text.Encoding.UTF8.GetBytes("" & CStr(data))
                target = "UTF8_STRING"
            End If
            ' xclip stays in the background as the clipboard's owner until something else is copied.
            Using xclip As Process = Run("-i -t " & target, True)
                xclip.StandardInput.BaseStream.Write(bytes, 0, bytes.Length)
                xclip.StandardInput.Close()
                xclip.WaitForExit()
            End Using
        End Sub

        ''' <summary>What the clipboard holds now: a Bitmap for a picture, else its text.</summary>
        Public Shared Function GetDataObject() As IDataObject
            Dim result As New DataObject()
            Dim targets As String = Text.Encoding.UTF8.GetString(Read("TARGETS"))
            Dim picture As String = targets.Split(ControlChars.Lf).FirstOrDefault(Function(t) t.StartsWith("image/"))
            If picture IsNot Nothing Then
                result.SetData(DataFormats.Bitmap, New Drawing.Bitmap(New IO.MemoryStream(Read(picture.Trim()))))
            ElseIf targets.Contains("UTF8_STRING") Then
                result.SetData(DataFormats.Text, Text.Encoding.UTF8.GetString(Read("UTF8_STRING")))
            End If
            Return result
        End Function

        Private Shared Function Read(ByVal target As String) As Byte()
            Using xclip As Process = Run("-o -t " & target, False), stream As New IO.MemoryStream()
                xclip.StandardOutput.BaseStream.CopyTo(stream)
                xclip.WaitForExit()
                Return stream.ToArray()
            End Using
        End Function

        Private Shared Function Run(ByVal arguments As String, ByVal writing As Boolean) As Process
            Dim info As New ProcessStartInfo("xclip", "-selection clipboard " & arguments)
            info.UseShellExecute = False
            info.RedirectStandardInput = writing
            info.RedirectStandardOutput = Not writing
            info.RedirectStandardError = Not writing
            Return Process.Start(info)
        End Function

    End Class

End Namespace
