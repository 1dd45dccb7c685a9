Partial Public Class dsMediaItems

End Class
