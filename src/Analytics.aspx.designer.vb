Partial Public Class Analytics

End Class
