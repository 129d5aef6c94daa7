Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' 静默模式: saves today's picture without showing the window, then exits.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            If Global.BingImages.RegConfig.SilentMode Then
                Global.BingImages.FormSetting.SaveTodayImage(False)
                e.Cancel = True
            End If
        End Sub
    End Class
End Namespace
