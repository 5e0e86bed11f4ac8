Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

Partial Class MainWindow
    Const MOUSEEVENTF_LEFTDOWN As Integer = &H2 ' left button down
    Const MOUSEEVENTF_LEFTUP As Integer = &H4 ' left button up
    Const MOUSEEVENTF_MOVE As Integer = &H1 ' mouse move

    Dim leap As New Leap.Controller()

    ' settings for rendering drawing
    Dim touchIndicator As New System.Windows.Ink.DrawingAttributes()
    Dim touchPoint As System.Windows.Input.StylusPoint
    Dim tx, ty As Double
    Dim x, y As Integer

    Dim ImageX As Double
    Dim ImageY As Double

    Dim windowWidth As Double = 1920
    Dim windowHeight As Double = 1080

    Dim FingersCount As Integer
    ' Whether the finger is in the touching zone, so that each touch sends one press and one release.
    Dim fingerDown As Boolean

    Private Declare Function SetCursorPos Lib "user32" (x As Integer, y As Integer) As Boolean
    Private Declare Function apimouse_event Lib "user32" Alias "mouse_event" (dwFlags As Integer, dx As Integer, dy As Integer, cButtons As Integer, dwExtraInfo As Integer) As Boolean

    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded

        ' Add event handlers
        AddHandler CompositionTarget.Rendering, AddressOf Update

        ' set up brush
        touchIndicator.Width = 10
        touchIndicator.Height = 10
        ' Equal width and height with an ellipse tip give round 10-unit dots.
        touchIndicator.StylusTip = System.Windows.Ink.StylusTip.Ellipse
    End Sub

#Region "Mouse Events"

    Private Sub sourceImage_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles sourceImage.MouseLeftButtonDown
        ' The Lens clip limits the visible zoom to a circle of radius 100.
        zoomImage.Visibility = Windows.Visibility.Visible
        ImageX = e.GetPosition(sourceImage).X
        ImageY = e.GetPosition(sourceImage).Y
        LensPosition(ImageX, ImageY)
    End Sub

    ''' <summary>
    ''' This still fires while the lens is shown because zoomImage ignores hit testing, letting
    ''' events pass through to sourceImage.
    ''' </summary>
    Private Sub sourceImage_MouseMove(sender As Object, e As MouseEventArgs) Handles sourceImage.MouseMove
        'HACK since window and image size are identical (1024 * 768), 
        'I can focus on the point I'm selecting by storing mouse X and Y position
        ImageX = e.GetPosition(sourceImage).X
        ImageY = e.GetPosition(sourceImage).Y
        LensPosition(ImageX, ImageY)
    End Sub

    Private Sub sourceImage_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles sourceImage.MouseLeftButtonUp
        ' Collapsed also drops zoomImage from layout until the next press.
        zoomImage.Visibility = Windows.Visibility.Collapsed
    End Sub

#End Region

#Region "Runtime Functions"

    ''' <summary>
    ''' Runs on every rendered frame: moves the cursor to the frontmost finger, presses the left button
    ''' while the finger touches, and draws a dot where the finger is.
    ''' </summary>
    Private Sub Update(sender As Object, e As EventArgs)
        ' The dot shows the current frame only.
        paintCanvas.Strokes.Clear()

        Dim frame As Leap.Frame = leap.Frame()
        FingersCount = frame.Fingers.Count
        If FingersCount = 0 Then Return

        Dim finger As Leap.Finger = frame.Fingers.Frontmost
        Dim normalized As Leap.Vector = frame.InteractionBox.NormalizePoint(finger.StabilizedTipPosition, True)
        ' The Leap's y axis points up, the screen's down.
        tx = normalized.x * windowWidth
        ty = windowHeight - normalized.y * windowHeight
        x = CInt(tx)
        y = CInt(ty)
        SetCursorPos(x, y)

        ' One press as the finger comes into the touching zone, one release as it leaves.
        Dim touching As Boolean = finger.TouchZone = Global.Leap.Pointable.Zone.ZONE_TOUCHING
        If touching AndAlso Not fingerDown Then
            apimouse_event(MOUSEEVENTF_LEFTDOWN, x, y, 0, 0)
        ElseIf Not touching AndAlso fingerDown Then
            apimouse_event(MOUSEEVENTF_LEFTUP, x, y, 0, 0)
        End If
        fingerDown = touching

        Dim windowPoint As Windows.Point = PointFromScreen(New Windows.Point(tx, ty))
        touchPoint = New StylusPoint(windowPoint.X, windowPoint.Y)
        paintCanvas.Strokes.Add(New System.Windows.Ink.Stroke(New StylusPointCollection({touchPoint}), touchIndicator))
    End Sub

    Private Sub LensPosition(x As Double, y As Double)
        'Move Lens to current possition
        With Lens
            ' Source-image coordinates fit the zoomImage clip only because both images share one
            ' grid cell without stretching.
            .Center = New Windows.Point(ImageX, ImageY)
        End With
    End Sub

#End Region

End Class
