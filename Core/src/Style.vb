' Holds appearance settings for five states (Down, Hover, Normal, Selected, Noable): one image,
' one background color and one foreground color each, with no logic of its own.
Imports System.Drawing

Public Class Style

    Property DownImg As Bitmap
    Property HoverImg As Bitmap
    Property NormalImg As Bitmap
    Property SelectedImg As Bitmap
    Property NoableImg As Bitmap

    Property DownBackColor As Color
    Property HoverBackColor As Color
    Property NormalBackColor As Color
    Property SelectedBackColor As Color
    Property NoableBackColor As Color

    Property DownForeColor As Color
    Property HoverForeColor As Color
    Property NormalForeColor As Color
    Property SelectedForeColor As Color
    Property NoableForeColor As Color

End Class
