Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Los valores de licencia se calculan antes de que se cargue frmPass.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            CalcularClaves()
        End Sub

    End Class

End Namespace
