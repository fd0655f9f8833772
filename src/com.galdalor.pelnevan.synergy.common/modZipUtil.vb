Imports System.IO
Imports System.IO.Compression
Imports System.Text

Public Module modZipUtil

    ''' <summary>
    ''' Writes the XML text to the file, gzip-compressed as UTF-8.
    ''' </summary>
    Public Sub Save_Zipped_XML(ByVal strFilename As String, ByVal strXml As String)
        Using fs As New FileStream(strFilename, FileMode.Create, FileAccess.Write, FileShare.None)
            Using gz As New GZipStream(fs, CompressionMode.Compress)
                Dim bytes As Byte() = Encoding.UTF8.GetBytes(strXml)
                gz.Write(bytes, 0, bytes.Length)
            End Using
        End Using
    End Sub

End Module
