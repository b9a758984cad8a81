' Shows one picture in a WPF window and lets the user zoom, rotate, flip, copy, print and export
' it. Opening a file, from the dialog or from the startup arguments, decodes it into a
' BitmapImage, stores its full path in FileName, sizes the image element and turns on the commands
' that need a picture. Zoom and Rotate hold the view state, and every zoom or rotate handler
' changes them and then calls SetLayout to rebuild the element's transform. Copy and the PNG
' export read the file again from FileName rather than the displayed element. Window placement is
' saved to the user settings when the window closes and restored when it loads.
Imports Microsoft.Win32
Imports System.IO
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports System.Windows.Media.Imaging
Imports System.Windows.Controls
Imports System.Windows.Media

Partial Public Class MainWindow
    ''' <summary>
    ''' Stays Nothing until a picture has loaded; the keyboard handler uses it to decide which
    ''' shortcuts apply.
    ''' </summary>
    Public FileName As String = Nothing
    ''' <summary>
    ''' Whole-number scale factor that SetLayout applies to both axes; the zoom handlers keep it at
    ''' 1 or above.
    ''' </summary>
    Public Zoom As Integer = 1
    ''' <summary>
    ''' Rotation in degrees, changed in steps of 90 and never wrapped, so four right turns give 360,
    ''' which draws the same as 0.
    ''' </summary>
    Public Rotate As Integer = 0

    Private Sub MainWindow_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Bounds are not saved when maximized, so a maximized close keeps the last normal bounds
        ' for restoring. RestoreBounds are the normal bounds, also when minimized, where Left and
        ' Top are off screen.
        If Me.WindowState = Windows.WindowState.Maximized Then
            My.Settings.MainWindow_IsMax = True
        Else
            My.Settings.MainWindow_IsMax = False
            ' The left and top edges are stored in the Width and Height of a Size, and
            ' MainWindow_Loaded reads them back the same way.
            My.Settings.MainWindow_Loc = New System.Drawing.Size(CInt(Me.RestoreBounds.Left), CInt(Me.RestoreBounds.Top))
            My.Settings.MainWindow_Size = New System.Drawing.Size(CInt(Me.RestoreBounds.Width), CInt(Me.RestoreBounds.Height))
        End If
        My.Settings.Save()
    End Sub

    Private Sub MainWindow_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        ' Without a picture, only Ctrl+O does anything, so print and zoom shortcuts can't act on
        ' an empty view.
        If FileName IsNot Nothing Then
            If Keyboard.IsKeyDown(Key.LeftCtrl) OrElse Keyboard.IsKeyDown(Key.RightCtrl) Then
                If e.Key = Key.O Then
                    OpenMenuItem_Click(Nothing, Nothing)
                ElseIf e.Key = Key.P Then
                    PrintMenuItem_Click(Nothing, Nothing)
                ElseIf e.Key = Key.OemPlus Then
                    ZoomInButton_Click(Nothing, Nothing)
                ElseIf e.Key = Key.OemMinus Then
                    ' Checking the button keeps Ctrl+Minus from going below the zoom the button
                    ' itself allows.
                    If ZoomOutButton.IsEnabled = True Then
                        ZoomOutButton_Click(Nothing, Nothing)
                    End If
                ElseIf e.Key = Key.NumPad0 Then
                    ResetZoomButton_Click(Nothing, Nothing)
                End If
            End If
        Else
            If Keyboard.IsKeyDown(Key.LeftCtrl) OrElse Keyboard.IsKeyDown(Key.RightCtrl) Then
                If e.Key = Key.O Then
                    OpenMenuItem_Click(Nothing, Nothing)
                End If
            End If
        End If
    End Sub

    Private Sub MainWindow_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If My.Settings.MainWindow_IsMax = True Then
            Me.WindowState = Windows.WindowState.Maximized
        Else
            Me.Left = My.Settings.MainWindow_Loc.Width
            Me.Top = My.Settings.MainWindow_Loc.Height
            Me.Width = My.Settings.MainWindow_Size.Width
            Me.Height = My.Settings.MainWindow_Size.Height
        End If
        Try
            If My.Application.StartUpFileNames.Count > 0 Then
                ' Each argument replaces the previous picture, so the last file shown is the last
                ' argument that loads; an exception stops the loop and skips the rest.
                For Each arg As String In My.Application.StartUpFileNames
                    Dim bi As New BitmapImage
                    Dim fi As New IO.FileInfo(arg)

                    bi.BeginInit()
                    bi.UriSource = New Uri(fi.FullName)
                    bi.EndInit()
                    FileName = fi.FullName
                    ' BitmapSource.Height and Width are in device-independent units, so the
                    ' element's size follows the image's DPI and not only its pixel count.
                    image.Height = bi.Height
                    image.Width = bi.Width
                    image.Source = bi
                    CopyButton.IsEnabled = True
                    ExportMenuItem.IsEnabled = True
                    PrintMenuItem.IsEnabled = True
                    ZoomInButton.IsEnabled = True
                    ResetZoomButton.IsEnabled = True
                    RotateLeftButton.IsEnabled = True
                    RotateRightButton.IsEnabled = True
                    FlipHorizontalButton.IsEnabled = True
                    Me.Title = fi.Name + " - " + My.Application.Info.ProductName
                Next
            End If
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Error loading image")
        End Try
    End Sub

    Private Sub OpenMenuItem_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles OpenMenuItem.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Supported Images(*.bmp;*.gif;*.ico;*jpeg;*.jpg;*.png;*.tif;*.tiff)|*.bmp;*.gif;*.ico;*jpeg;*.jpg;*.png;*.tif;*.tiff|BMP Images(*.bmp)|*.bmp|GIF Images(*.gif)|*.gif|Icon Images(*.ico)|*.ico|JEPG Images(*.jpeg;*.jpg)|*.jpeg;*.jpg|PNG Images(*.png)|*.png|TIFF Images(*.tif;*.tiff)|*.tif;*.tiff|All Files(*.*)|*.*"
        If ofd.ShowDialog = True Then
            ' Zoom and rotation are reset before the file is read, so a file that fails to load
            ' still leaves the current picture at the default view; the flip state is not reset.
            Zoom = 1
            ZoomOutButton.IsEnabled = False
            Rotate = 0
            SetLayout()

            Dim bi As New BitmapImage
            Dim fi As New IO.FileInfo(ofd.FileName)

            Try
                bi.BeginInit()
                bi.UriSource = New Uri(ofd.FileName)
                bi.EndInit()
            Catch ex As System.Exception
                ' FileName is set only once the file is read, so a file that can't be shown
                ' leaves the current picture and its name in place.
                MessageBox.Show(ex.Message, "Error loading image")
                Exit Sub
            End Try
            FileName = ofd.FileName
            image.Height = bi.Height
            image.Width = bi.Width
            image.Source = bi
            CopyButton.IsEnabled = True
            ExportMenuItem.IsEnabled = True
            PrintMenuItem.IsEnabled = True
            ZoomInButton.IsEnabled = True
            ResetZoomButton.IsEnabled = True
            RotateLeftButton.IsEnabled = True
            RotateRightButton.IsEnabled = True
            FlipHorizontalButton.IsEnabled = True
            Me.Title = fi.Name + " - " + My.Application.Info.ProductName
        End If
    End Sub

    ''' <summary>
    ''' The PNG is decoded from the file at FileName, so the zoom, rotation and flip shown on screen
    ''' are not part of it.
    ''' </summary>
    Private Sub ExportImageMenuItem_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles ExportImageMenuItem.Click
        Dim sfd As New SaveFileDialog
        sfd.Filter = "PNG Image(*.png)|*.png|All Files(*.*)|*.*"
        If sfd.ShowDialog = True Then
            Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(FileName)
            Dim target As String = sfd.FileName
            ' The extension check ignores case, so "photo" becomes "photo.png" while "photo.PNG"
            ' is kept as it is.
            If Not target.EndsWith(".png", StringComparison.OrdinalIgnoreCase) Then
                target = target + ".png"
            End If
            Try
                img.Save(target, System.Drawing.Imaging.ImageFormat.Png)
            Catch ex As System.Exception
                MessageBox.Show(ex.Message, "Error exporting image")
            Finally
                ' Disposing the System.Drawing image releases its hold on the source file whether
                ' or not the save worked.
                img.Dispose()
            End Try
        End If
    End Sub

    Private Sub ExportXPSMenuItem_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles ExportXPSMenuItem.Click
        Dim sfd As New SaveFileDialog
        sfd.Filter = "XPS Document(*.xps)|*.xps"
        If sfd.ShowDialog = True Then
            Dim target As String = sfd.FileName
            If Not target.EndsWith(".xps", StringComparison.OrdinalIgnoreCase) Then
                target = target + ".xps"
            End If
            Try
                ' The package would open an existing file and write into it, so it is replaced;
                ' the save dialog has already asked.
                File.Delete(target)
                Dim xdoc As New XpsDocument(target, FileAccess.ReadWrite)
                Dim xps As XpsDocumentWriter = XpsDocument.CreateXpsDocumentWriter(xdoc)
                Try
                    ' Writes the image element as a visual into the package.
                    xps.Write(image)
                Finally
                    ' Closing in Finally flushes and releases the package even when writing fails;
                    ' the outer Catch then reports the error.
                    xdoc.Close()
                End Try
            Catch ex As System.Exception
                MessageBox.Show(ex.Message, "Error exporting image")
            End Try
        End If
    End Sub

    Private Sub PrintMenuItem_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles PrintMenuItem.Click
        Dim pd As New PrintDialog
        If pd.ShowDialog = True Then
            ' Prints the on-screen image element as a visual, not the file on disk.
            pd.PrintVisual(image, "Image")
        End If
    End Sub

    Private Sub ExitMenuItem_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles ExitMenuItem.Click
        Me.Close()
    End Sub

    Private Sub CopyButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles CopyButton.Click
        ' Image.FromFile keeps the file open until disposal, so the image is disposed right after
        ' the clipboard has taken it.
        Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(FileName)
        My.Computer.Clipboard.SetImage(img)
        img.Dispose()
    End Sub

    ''' <summary>
    ''' Scale comes before rotation in the group. As a LayoutTransform it changes the space the
    ''' element takes in layout, so a 90-degree turn swaps the room given to width and height. For
    ''' example, Zoom 2 and Rotate 90 doubles both sides and then turns the result a quarter turn
    ''' clockwise.
    ''' </summary>
    Public Sub SetLayout()
        Dim tg As New TransformGroup
        Dim st As New ScaleTransform(Zoom, Zoom)
        Dim rt As New RotateTransform(Rotate)
        tg.Children.Add(st)
        tg.Children.Add(rt)
        image.LayoutTransform = tg
    End Sub

    Private Sub ZoomInButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles ZoomInButton.Click
        Zoom += 1
        ' Zoom is at least 2 after the increment, so this always turns zoom out back on.
        If Zoom >= 1 Then
            ZoomOutButton.IsEnabled = True
        End If
        SetLayout()
    End Sub

    Private Sub ZoomOutButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles ZoomOutButton.Click
        Zoom -= 1
        ' Reaching 0 can only happen when this runs from 1; the value is put back to 1 so the
        ' scale never becomes zero.
        If Zoom = 0 Then
            ZoomOutButton.IsEnabled = False
            Zoom = 1
        ElseIf Zoom = 1 Then
            ZoomOutButton.IsEnabled = False
        Else
            ZoomOutButton.IsEnabled = True
        End If
        SetLayout()
    End Sub

    Private Sub ResetZoomButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles ResetZoomButton.Click
        Zoom = 1
        ZoomOutButton.IsEnabled = False
        SetLayout()
    End Sub

    Private Sub RotateLeftButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RotateLeftButton.Click
        ' Negative angles turn the picture counter-clockwise, so one left turn from 0 gives -90.
        Rotate -= 90
        SetLayout()
    End Sub

    Private Sub RotateRightButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RotateRightButton.Click
        Rotate += 90
        SetLayout()
    End Sub

    Private Sub FlipHorizontalButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles FlipHorizontalButton.Click
        ' A right-to-left flow direction mirrors the element horizontally, so toggling it flips
        ' the picture and toggling it again undoes the flip; the layout transform is left
        ' unchanged.
        If image.FlowDirection = FlowDirection.LeftToRight Then
            image.FlowDirection = FlowDirection.RightToLeft
        Else
            image.FlowDirection = FlowDirection.LeftToRight
        End If
    End Sub

    Private Sub AboutMenuItem_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles AboutMenuItem.Click
        Dim ad As New AboutDialog
        ' Setting the owner keeps the dialog tied to this window while ShowDialog blocks until it
        ' closes.
        ad.Owner = Me
        ad.ShowDialog()
    End Sub

    Private Sub FlipVerticalButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

    End Sub

    Private Sub OptionsMenuItem_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles OptionsMenuItem.Click
        Dim od As New OptionsDialog
        ' Owned by this window and shown modally, like the About dialog.
        od.Owner = Me
        od.ShowDialog()
    End Sub
End Class
