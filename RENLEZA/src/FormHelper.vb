''' <summary>
''' Helpers for placing forms.
''' </summary>
Public Module FormHelper

    ''' <summary>
    ''' Moves and shrinks the form so that it lies within the working area of the screen it is on.
    ''' </summary>
    Public Sub FitOnScreen(form As Form)
        Dim area As Rectangle = Screen.FromControl(form).WorkingArea
        Dim bounds As Rectangle = form.Bounds
        bounds.Width = Math.Min(bounds.Width, area.Width)
        bounds.Height = Math.Min(bounds.Height, area.Height)
        bounds.X = Math.Max(area.Left, Math.Min(bounds.X, area.Right - bounds.Width))
        bounds.Y = Math.Max(area.Top, Math.Min(bounds.Y, area.Bottom - bounds.Height))
        form.Bounds = bounds
    End Sub

End Module
