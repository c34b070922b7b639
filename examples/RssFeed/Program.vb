Imports Zenvanex.Xml.RSS

''' <summary>
''' Writes an RSS 2.0 feed: the first argument is the channel title, each further "title|link"
''' argument one item.
''' </summary>
Module Program
    Function Main(ByVal args() As String) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("usage: mono RssFeed.exe ""channel title"" [""title|link"" ...]")
            Return 1
        End If
        Dim feed As New Rss()
        feed.Channel.Title = args(0)
        Dim items As New List(Of Item)
        For Each arg As String In args.Skip(1)
            Dim parts() As String = arg.Split("|"c)
            items.Add(New Item With {.Title = parts(0), .Link = If(parts.Length > 1, parts(1), "")})
        Next
        feed.Channel.Items = items.ToArray()
        Console.Write(feed.ToString(True))
        Return 0
    End Function
End Module
