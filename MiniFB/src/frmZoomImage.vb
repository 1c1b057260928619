Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public Class frmZoomImage

    ' Public Properties
    Public originalImage As Drawing.Image ' The iamge to be zoomed
    ' Privates
    Dim _scale As Double = 1 ' Scale at which the picture is displayed
    Dim min_scale As Double = 0  ' Minimu scale can be obtained
    Dim max_scale As Double = Double.MaxValue  ' Maximum scale can be obtained

    ' Drag Support
    Private drag As Boolean
    Private mouseX As Integer
    Private mouseY As Integer

    Private Sub frmZoomImage_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        Me.Hide()
    End Sub

    Private Sub picZoom_DoubleClick(sender As Object, e As EventArgs) Handles picZoom.DoubleClick
        ' Hide
        Me.Hide()
    End Sub

    Private Sub picZoom_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        ' Mousewheel in
        Dim temp_img As Drawing.Image
        _scale += e.Delta / SystemInformation.MouseWheelScrollDelta * (1.0 / 10) ' Scale Step
        temp_img = picZoom.Image
        ' Apply scale
        picZoom.Image = Me.PictureBoxZoom(originalImage, _scale)
        If IsNothing(picZoom.Image) Then
            'Error
            picZoom.Image = temp_img
        ElseIf temp_img IsNot originalImage Then
            ' The picture it replaces is shown no more; the original is the caller's.
            temp_img?.Dispose()
        End If

    End Sub

    Public Function PictureBoxZoom(ByVal img As Image, ByRef scale As Double) As Image
        If scale < min_scale Then
            scale = min_scale
        ElseIf scale > max_scale Then
            scale = max_scale
        End If

        'Se la larghezza calcolata è zero viene generato un errore (Parametro non valido)
        'Verifichiamo che sia 30x30
        Dim resized_width As Integer = img.Width * scale
        Dim resized_height As Integer = img.Height * scale
        If resized_width < 1 OrElse resized_height < 1 Then
            'Le dimensioni sono sceniche (Giviamo 30x30)
            resized_height = 30
            resized_width = 30
            ' Abbiamo raggiunto lo scale meno distruttivo. Chiudiamo gli scarti e salviamolo come scala minima
            min_scale = scale
        End If


        ' Draw image
        Dim dest As Bitmap
        Try
            dest = New Bitmap(resized_width, resized_height)
        Catch ex As Exception
            dest = Nothing
            ' Raggiunta la massima dimensione dell'immagine
            max_scale = scale
            ' Decrementiamo leggermente la scala e riproviamo
            Return Me.PictureBoxZoom(img, scale - 0.03)
        End Try
        ' High quality options: the picture is scaled into dest with them
        Using g = Graphics.FromImage(dest)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.CompositingMode = CompositingMode.SourceCopy
            g.DrawImage(img, 0, 0, resized_width, resized_height)
        End Using
        ' Return image zoomed
        Return dest

    End Function

    Private Sub frmZoomImage_Closing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel closing by the user; the program's Exit closes it
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        picZoom_DoubleClick(sender, e)
    End Sub

    Private Sub frmZoomImage_Load(sender As Object, e As EventArgs) Handles Me.Load, Me.VisibleChanged
        ' Load image
        picZoom.Image = originalImage
    End Sub

    Private Sub picZoom_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picZoom.MouseDown
        drag = True
        mouseX = e.X
        mouseY = e.Y
    End Sub

    Private Sub picZoom_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picZoom.MouseUp
        If drag Then
            Dim _x As Integer = picZoom.Location.X + (e.X - mouseX)
            Dim _y As Integer = picZoom.Location.Y + (e.Y - mouseY)
            picZoom.Location = New Point(_x, _y)
        End If
        drag = False
    End Sub

End Class
