Partial Public Class ctlPlayerDecks
End Class
