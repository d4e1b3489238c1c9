' Copies a list of files into a zip package at savePath. Each file is read in 4096-byte chunks
' into its own part, named after the bare file name. Events fire in a fixed order: Start once with
' the file count, then for each file FileStart with a 1-based step and Compressing after every
' chunk, then Finished.
Imports System.IO
Imports System.IO.Packaging
Public Class MyZip
  Public Event Start(fileCount As Integer)
  Public Event FileStart(fileName As String, nowStep As Integer)
  Public Event Compressing(nowLen As Long, maxLen As Long)
  Public Event Finished()

  Public Sub ZipDir(files() As String, savePath As String)
    Using zipPackage As ZipPackage = Package.Open(savePath, FileMode.OpenOrCreate)
      ' 缓冲区 
      Dim buffer As Byte() = New Byte(4095) {}
      ' Add files. 
      RaiseEvent Start(files.Length)
      For i = 0 To files.Length - 1
        Dim fi As New FileInfo(files(i))
        RaiseEvent FileStart(fi.Name, i + 1)
        Dim destFilename As String = String.Format("{0}", fi.Name)

        Using fileStream As FileStream = fi.OpenRead()
          Dim partUri As Uri = PackUriHelper.CreatePartUri(New Uri(destFilename, UriKind.Relative))
          Dim packagePart As ZipPackagePart = zipPackage.CreatePart(partUri, "application/octet-stream", CompressionOption.Maximum)
          Dim packageStream As Stream = packagePart.GetStream()

          Dim byteCount As Integer = 0
          Dim allCount As Long = fileStream.Length
          Dim nowCount As Long = 0

          Do
            byteCount = fileStream.Read(buffer, 0, 4096)
            packageStream.Write(buffer, 0, byteCount)
            nowCount += byteCount
            ' Progress is cumulative bytes against file length, so a 10000-byte file reports 4096,
            ' then 8192, then 10000.
            RaiseEvent Compressing(nowCount, allCount)
          Loop While byteCount >= 4096
        End Using
      Next
      RaiseEvent Finished()
    End Using
  End Sub
End Class
