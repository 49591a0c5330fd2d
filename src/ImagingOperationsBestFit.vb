Imports System.Drawing.Imaging
Imports System.Drawing

Public Class ImagingOperationsBestFit
    Inherits MLClassInherit
    Public Enum BestFitStyle
        Zoom
        Stretch
    End Enum

    'Returns the rectangle within rectFrame that image precisely occupies (frame).
    'BestFitStyle to zoom keeps the image's original aspect ratio. 
    'To stretch the image to SourceImage larger whithin the frame, set BestFitStyle to stretch. 
    Public Function GetBestFitRect(ByVal rectFrame As RectangleF, ByVal rect As RectangleF, Optional ByVal BestFitStyle As BestFitStyle = BestFitStyle.Zoom) As RectangleF

        Dim aspect As Single = (rect.Width / rect.Height)
        Dim FrameAspet As Single = rectFrame.Width / rectFrame.Height
        Dim ResizeOption As RectangleF
        If ((aspect > FrameAspet) AndAlso (BestFitStyle = BestFitStyle.Stretch)) OrElse ((aspect < FrameAspet) AndAlso (BestFitStyle = BestFitStyle.Zoom)) Then
            ResizeOption = New RectangleF(rectFrame.Left, rectFrame.Top, rectFrame.Width, (rectFrame.Width * (1 / aspect)))
        Else
            ResizeOption = New RectangleF(rectFrame.Left, rectFrame.Top, (rectFrame.Height * aspect), rectFrame.Height)
        End If

        ResizeOption.X += (rectFrame.Width - ResizeOption.Width) / 2
        ResizeOption.Y += (rectFrame.Height - ResizeOption.Height) / 2
        Return ResizeOption
    End Function

    'Draw an image (SourceImage) within a frame, using the best fit rectangle.
    Public Sub DrawImageBestFit(ByVal g As Graphics, ByVal rect As RectangleF, ByVal image As Image, Optional BestFitStyle As BestFitStyle = BestFitStyle.Zoom)
        ' The clip is saved and restored so the intersect affects only this draw, and Zoom's
        ' overflow is cut off at rect.
        Using current As Region = g.Clip
            Using clip As Region = current.Clone()
                Try
                    g.SetClip(rect, System.Drawing.Drawing2D.CombineMode.Intersect)
                    Dim ResizeOption As RectangleF = GetBestFitRect(rect, New RectangleF(0, 0, image.Width, image.Height), BestFitStyle)

                    g.DrawImage(image, ResizeOption)
                Finally
                    g.Clip = clip
                End Try
            End Using
        End Using
    End Sub


End Class
