' Stand-in for the daily image archive server: serves the newest picture of a folder the way the
' archive does, so that BingImages can download it on this machine.
' Each picture is <name>.jpg with <name>.txt beside it holding "Caption (© Credit)".
' Usage: ImageArchiveServer.exe http://127.0.0.1:<port>/ <folder>
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Xml.Linq

Public Module ImageArchiveServer
  Sub Main(args As String())
    Start(args(0), args(1))
    Console.WriteLine($"Serving {args(1)} on {args(0)}")
    Thread.Sleep(Timeout.Infinite)
  End Sub

  ''' <summary>
  ''' Answers requests on prefix in the background until the returned listener is stopped.
  ''' </summary>
  Public Function Start(prefix As String, folder As String) As HttpListener
    Dim listener As New HttpListener()
    listener.Prefixes.Add(prefix)
    listener.Start()
    Dim worker As New Thread(
      Sub()
        Try
          While listener.IsListening
            Answer(listener.GetContext(), folder)
          End While
        Catch ex As Exception When Not listener.IsListening
        End Try
      End Sub) With {.IsBackground = True}
    worker.Start()
    Return listener
  End Function

  Private Sub Answer(context As HttpListenerContext, folder As String)
    Dim body() As Byte = Nothing
    Try
      If context.Request.Url.AbsolutePath = "/HPImageArchive.aspx" Then
        Dim newest As FileInfo = New DirectoryInfo(folder).GetFiles("*.jpg").OrderByDescending(Function(f) f.LastWriteTimeUtc).First()
        Dim name As String = Path.GetFileNameWithoutExtension(newest.Name)
        Dim images As New XElement("images", New XElement("image",
          New XElement("enddate", Date.Today.ToString("yyyyMMdd")),
          New XElement("urlBase", "/th?id=" & name),
          New XElement("copyright", File.ReadAllText(Path.Combine(folder, name & ".txt")).Trim())))
        body = System.Text.Encoding.UTF8.GetBytes(images.ToString())
        context.Response.ContentType = "text/xml; charset=utf-8"
      ElseIf context.Request.Url.AbsolutePath = "/th" Then
        ' id is "<name>_<W>x<H>.jpg", and UHD stands for 3840x2160.
        Dim id As Match = Regex.Match(If(context.Request.QueryString("id"), ""), "^(.+)_(?:UHD|(\d+)x(\d+))\.jpg$")
        Dim picture As String = Path.Combine(folder, id.Groups(1).Value & ".jpg")
        If id.Success AndAlso File.Exists(picture) Then
          Dim width As Integer = If(id.Groups(2).Success, CInt(id.Groups(2).Value), 3840)
          Dim height As Integer = If(id.Groups(3).Success, CInt(id.Groups(3).Value), 2160)
          Using original = Image.FromFile(picture), scaled As New Bitmap(original, width, height), jpeg As New MemoryStream()
            scaled.Save(jpeg, ImageFormat.Jpeg)
            body = jpeg.ToArray()
          End Using
          context.Response.ContentType = "image/jpeg"
        End If
      End If
    Catch ex As Exception
      body = Nothing
    End Try
    If body Is Nothing Then
      context.Response.StatusCode = 404
    Else
      context.Response.OutputStream.Write(body, 0, body.Length)
    End If
    context.Response.Close()
  End Sub
End Module
