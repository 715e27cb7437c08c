' Gives forms a rounded outline with an offset shadow, and tells whether a form with a given name
' is open. The rounded method is meant to run inside a Paint handler. It replaces the form's
' Region with a rounded-rectangle path and marks WhiteSmoke as the transparent colour. It then
' paints that colour into two corners and dark gray strips along the bottom and right edges, using
' the shadow offset kept in Allgemein.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Environment
Imports System.Security.Principal

Public Class Class_h_Form
    ''' <summary>
    ''' Nested subclass that makes the helpers of Class_h_form_controls reachable as
    ''' Class_h_Form.controls.
    ''' </summary>
    Public Class controls
        Inherits Class_h_form_controls

    End Class

    ''' <summary>
    ''' Überprüft ob Form geöffnet ist
    ''' </summary>
    ''' <param name="xform">Formular-Name</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function isloaded(xform As String) As Boolean
        Dim xreturn As Boolean
        xreturn = False

        For Each f As Form In Application.OpenForms
            If f.Name = xform Then
                xreturn = True
                Exit For
            End If
        Next

        Return xreturn
    End Function

    Public Sub rounded(f As Form, r As Integer, ByVal e As PaintEventArgs)
        ' Any exception is swallowed, so a drawing problem never escapes the Paint event.
        Try
            Dim rcBounds As New Rectangle(0, 0, f.Width, f.Height - 70) ' x, y, width, height
            Dim gpShape As New GraphicsPath

            e.Graphics.SmoothingMode = SmoothingMode.HighQuality

            Dim height As Integer = f.Height
            Dim width As Integer = f.Width
            ' r is the corner radius, so each corner arc is drawn in a square of side 2r; with r =
            ' 10 the top-right arc sits in the 20 by 20 square at x = width - 20 and sweeps from
            ' 270 to 360 degrees.
            Dim CircleDepth As Integer = r * 2

            gpShape.AddLine(r, 0, width - r, 0)
            gpShape.AddArc(width - CircleDepth, 0, CircleDepth, CircleDepth, 270, 90)

            gpShape.AddLine(width, r, width, height - r)
            gpShape.AddArc(width - CircleDepth, height - CircleDepth, CircleDepth, CircleDepth, 0, 90)

            gpShape.AddLine(width - r, height, r, height)
            gpShape.AddArc(0, height - CircleDepth, CircleDepth, CircleDepth, 90, 90)

            gpShape.AddLine(0, height - r, 0, r)
            gpShape.AddArc(0, 0, CircleDepth, CircleDepth, 180, 90)

            f.Region = New Region(gpShape)
            gpShape.Dispose()
            ' Anything painted WhiteSmoke becomes see-through. The next two fills use that colour
            ' to cut away the left end of the bottom strip and the top end of the right strip, so
            ' the gray shadow appears shifted by voffset_schatten.
            f.TransparencyKey = Color.WhiteSmoke

            Dim rect As New Rectangle(0, (f.Height - Allgemein.voffset_schatten), Allgemein.voffset_schatten, f.Height)
            e.Graphics.FillRectangle(Brushes.WhiteSmoke, rect)

            rect = New Rectangle((f.Width - Allgemein.voffset_schatten), 0, f.Width, Allgemein.voffset_schatten)
            e.Graphics.FillRectangle(Brushes.WhiteSmoke, rect)

            rect = New Rectangle(Allgemein.voffset_schatten, (f.Height - Allgemein.voffset_schatten), f.Width, f.Height)
            Dim bSchatten As New LinearGradientBrush(rect, Color.DarkGray, Color.WhiteSmoke, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(Brushes.DarkGray, rect)
            bSchatten.Dispose()

            rect = New Rectangle((f.Width - Allgemein.voffset_schatten), Allgemein.voffset_schatten, f.Width, f.Height)
            Dim bSchatten1 As New LinearGradientBrush(rect, Color.DarkGray, Color.WhiteSmoke, LinearGradientMode.Horizontal)
            e.Graphics.FillRectangle(Brushes.DarkGray, rect)
            bSchatten1.Dispose()

        Catch ex As Exception

        End Try
    End Sub


End Class
