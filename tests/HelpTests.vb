Imports System.IO

<Collection("UI")>
Public Class HelpTests
    Public Sub New()
        Ui.Reset()
    End Sub

    <Theory>
    <InlineData(False, "TELRELOR-SIF01M_J.chm")>
    <InlineData(True, "TELRELOR-SIF01M_E.chm")>
    Public Sub HelpOpensTheChmOfTheUiLanguage(ByVal je As Boolean, ByVal name As String)
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", "true")   ' no viewer window in the test
        Dim form = Ui.Main()
        Dim shown As String = Nothing
        Ui.Run(Sub()
                   GARVINOR.Hedar.JE_flg = je
                   form.Menu_Help2.PerformClick()
                   shown = form.HelpProvider2.HelpNamespace
               End Sub)
        ' On Mono under Linux, GetFileName splits only at "/", so any backslashes in HelpNamespace
        ' are turned into slashes first; File.Exists then checks that the chm is there.
        Assert.Equal(name, System.IO.Path.GetFileName(shown.Replace("\", "/")))
        Assert.True(File.Exists(shown))
    End Sub
End Class
