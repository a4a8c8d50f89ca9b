''' <summary>
''' A form that can change its size step by step on a timer, keeping its centre, and tells its
''' subclass through OnChangeSizeDone when it has the size asked for.
''' </summary>
Public Class ExtForm
  Inherits Form

  Private WithEvents timChangeSize As New Timer With {.Interval = 20}
  Private stepWidth, stepHeight, targetWidth, targetHeight As Integer

  ''' <summary>
  ''' Grows or shrinks the form by stepWidth and stepHeight on each tick until it is width by height.
  ''' </summary>
  Public Sub changeSize(ByVal stepWidth As Integer, ByVal stepHeight As Integer, ByVal width As Integer, ByVal height As Integer)
    Me.stepWidth = stepWidth
    Me.stepHeight = stepHeight
    targetWidth = width
    targetHeight = height
    timChangeSize.Start()
  End Sub

  Private Sub timChangeSize_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timChangeSize.Tick
    Dim w As Integer = StepTowards(Width, stepWidth, targetWidth)
    Dim h As Integer = StepTowards(Height, stepHeight, targetHeight)
    SetBounds(Left - (w - Width) \ 2, Top - (h - Height) \ 2, w, h)
    If w = targetWidth And h = targetHeight Then
      timChangeSize.Stop()
      OnChangeSizeDone()
    End If
  End Sub

  Private Shared Function StepTowards(ByVal value As Integer, ByVal stepSize As Integer, ByVal target As Integer) As Integer
    If value < target Then Return Math.Min(value + stepSize, target)
    Return Math.Max(value - stepSize, target)
  End Function

  ''' <summary>
  ''' Called once the size that changeSize asked for is reached.
  ''' </summary>
  Protected Overridable Sub OnChangeSizeDone()
  End Sub
End Class
