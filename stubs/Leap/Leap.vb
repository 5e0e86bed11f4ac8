' Stand-in for the Leap Motion SDK's .NET assembly (LeapCSharp.NET4.0), which no registry serves.
' It holds only the members that MainWindow.Update calls, under the names of the SDK's v2 API, so
' that the real assembly can replace it. No device is attached here: every frame has no fingers.

Public Class Controller
    ''' <summary>
    ''' The latest frame. Without a device it holds no fingers, as the SDK's does.
    ''' </summary>
    Public Function Frame() As Frame
        Return New Frame()
    End Function
End Class

Public Class Frame
    Public ReadOnly Property Fingers As New FingerList()
    Public ReadOnly Property InteractionBox As New InteractionBox()
End Class

Public Class FingerList
    Inherits List(Of Finger)

    ''' <summary>
    ''' The finger farthest to the front: the one with the smallest z.
    ''' </summary>
    Public ReadOnly Property Frontmost As Finger
        Get
            Return Me.OrderBy(Function(finger) finger.StabilizedTipPosition.z).FirstOrDefault()
        End Get
    End Property
End Class

Public Class Pointable
    Public Enum Zone
        ZONE_NONE
        ZONE_HOVERING
        ZONE_TOUCHING
    End Enum

    Public Property StabilizedTipPosition As Vector
    Public Property TouchZone As Zone
End Class

Public Class Finger
    Inherits Pointable
End Class

Public Class InteractionBox
    Public Property Center As Vector
    Public Property Size As Vector

    ''' <summary>
    ''' Maps a position inside the box to 0..1 on each axis; clamp keeps points outside the box at the edges.
    ''' </summary>
    Public Function NormalizePoint(position As Vector, Optional clamp As Boolean = True) As Vector
        Return New Vector(Normalize(position.x, Center.x, Size.x, clamp),
                          Normalize(position.y, Center.y, Size.y, clamp),
                          Normalize(position.z, Center.z, Size.z, clamp))
    End Function

    Private Shared Function Normalize(p As Single, centre As Single, size As Single, clamp As Boolean) As Single
        Dim value As Single = (p - centre) / size + 0.5F
        If clamp Then value = Math.Min(Math.Max(value, 0F), 1F)
        Return value
    End Function
End Class

Public Structure Vector
    Public x, y, z As Single

    Public Sub New(x As Single, y As Single, z As Single)
        Me.x = x
        Me.y = y
        Me.z = z
    End Sub
End Structure
