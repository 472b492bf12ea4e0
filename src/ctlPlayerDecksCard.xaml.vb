Partial Public Class ctlPlayerDecksCard
End Class
