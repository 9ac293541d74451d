Namespace My
    
    Partial Friend Class MyApplication
        
        Inherits Global.Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase
    End Class
End Namespace
