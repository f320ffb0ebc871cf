Partial Class norriBexSto
    Inherits System.Windows.Forms.Form

End Class
