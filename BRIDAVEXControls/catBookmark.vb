''' <summary>
''' The panel of category bookmarks, the base of Visibility.CatBookmarks; the bookmarks are the controls placed on it.
''' </summary>
Public Class catBookmark
    Inherits System.Windows.Forms.UserControl
End Class
