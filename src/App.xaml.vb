' Sets the UI culture from the "language" start-up parameter, then creates MainPage as the root
' visual. When no debugger is attached, unhandled exceptions are marked handled so the plug-in
' keeps running. Their message and stack trace are then raised as a JavaScript error in the host
' page, on a later dispatcher pass.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Browser
Imports System.Windows.Threading
Imports albefen.Silverlight.My.Resources

Public Class App
    Inherits Application
    Private Const cnstConfigXml As String = "config.xml"

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Application_Startup(ByVal o As Object, ByVal e As StartupEventArgs) Handles Me.Startup
        ' Applies only when the key is present and not "auto"; "de" selects German, and any other
        ' value falls back to English, so "fr" gives "en".
        If e.InitParams.ContainsKey("language") AndAlso e.InitParams("language") <> "auto" Then
            Dim loadCulture As New Globalization.CultureInfo("en")
            If e.InitParams("language") = "de" Then loadCulture = New Globalization.CultureInfo("de")
            ' The culture is set before MainPage is built, so the page's construction sees the
            ' chosen culture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = loadCulture
        End If
        ' Continue application instance startup
        Me.RootVisual = New MainPage()
    End Sub

    Private Sub Application_Exit(ByVal o As Object, ByVal e As EventArgs) Handles Me.Exit
    End Sub

    Private Sub Application_UnhandledException(ByVal sender As Object, ByVal e As ApplicationUnhandledExceptionEventArgs) Handles Me.UnhandledException
        If Not System.Diagnostics.Debugger.IsAttached Then
            e.Handled = True
            Deployment.Current.Dispatcher.BeginInvoke(New Action(Of ApplicationUnhandledExceptionEventArgs)(AddressOf Me.ReportErrorToDOM), e)
        End If
    End Sub

    Private Sub ReportErrorToDOM(ByVal e As ApplicationUnhandledExceptionEventArgs)
        Try
            Dim errorMsg As String = e.ExceptionObject.Message + e.ExceptionObject.StackTrace
            ' Double quotes become apostrophes and CRLF becomes a literal \n, so the text fits
            ' inside the double-quoted JavaScript string built below.
            errorMsg = errorMsg.Replace(""""c, "'"c).Replace(vbCrLf, "\n")

            ' The empty Catch means a failed report never raises a second unhandled exception.
            HtmlPage.Window.Eval("throw new Error(""" + "Unhandled Error in Silverlight 2 Application " + errorMsg + """);")
        Catch
        End Try
    End Sub
End Class
