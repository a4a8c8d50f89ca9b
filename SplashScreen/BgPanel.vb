''' <summary>
''' The splash screen's left column, which holds the transparent animation.
''' </summary>
Public Class BgPanel
  Inherits Panel
End Class
