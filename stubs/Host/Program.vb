'' Stands in for the browser plug-in: starts App with the init params given as key=value
'' arguments, the folder it runs from (where help.html lies) as the page and a 1000 x 600 plug-in,
'' prints the screen as text, then delivers each line typed on standard input:
'' click NAME [X Y], move NAME X Y, type NAME TEXT, key NAME KEY, select NAME INDEX, show.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Input

Module Program
    Sub Main(ByVal args() As String)
        Dim initParams = args.Select(Function(a) a.Split("="c, 2)).ToDictionary(Function(p) p(0), Function(p) p(1))
        Dim host = PluginHost.Start(Of albefen.Silverlight.App)(initParams, New Uri(AppContext.BaseDirectory), 1000, 600)
        Console.Write(host.Print())
        Dim intShown = 0
        Dim strLine = Console.ReadLine()
        Do While strLine IsNot Nothing
            Dim words = strLine.Split(" "c)
            Dim number = Function(i As Integer) If(words.Length > i, Double.Parse(words(i), CultureInfo.InvariantCulture), 0)
            If words(0) = "show" Then
                Console.Write(host.Print())
            ElseIf words.Length < 2 OrElse host.Find(words(1)) Is Nothing Then
                Console.WriteLine("no element: " & strLine)
            Else
                Select Case words(0)
                    Case "click" : host.Click(words(1), number(2), number(3))
                    Case "move" : host.Move(words(1), number(2), number(3))
                    Case "type" : host.Type(words(1), String.Join(" ", words.Skip(2)))
                    Case "key" : host.Key(words(1), [Enum].Parse(GetType(Key), words(2), True))
                    Case "select" : host.SelectRow(words(1), CInt(number(2)))
                    Case Else : Console.WriteLine("unknown: " & strLine)
                End Select
            End If
            For Each strAsked In host.BrowserLines.Skip(intShown)
                Console.WriteLine("page: " & strAsked)
            Next
            intShown = host.BrowserLines.Count
            strLine = Console.ReadLine()
        Loop
        host.Exit()
    End Sub
End Module
