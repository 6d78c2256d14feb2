''' <summary>
''' One class carries the fields for every drawing entity kind, and Type decides which of those
''' fields matter. IsValid, GetBoundingBox and ToString each switch on Type and read only the fields
''' for that kind. LINE and the polyline kinds use Points, while circles, arcs, points and text use
''' CenterX/CenterY. INSERT uses BlockName and InsertionPoint. Coordinates are stored in the PointD
''' value structure defined below.
''' </summary>
Public Class DXEntity
    Public Property Type As EntityType
    ''' <summary>
    ''' In ToString, LINE treats Points(0) and Points(1) as its endpoints. The polyline kinds treat
    ''' the whole list as vertices.
    ''' </summary>
    Public Property Points As List(Of PointD) = New List(Of PointD)
    Public Property CenterX As Double
    Public Property CenterY As Double
    Public Property CenterZ As Double
    Public Property Radius As Double
    Public Property StartAngle As Double
    Public Property EndAngle As Double
    Public Property Layer As String = "0"
    Public Property ColorIndex As Integer = 0 ' Varsayılan renk
    Public Property LineType As String = "ByLayer"
    Public Property LineWeight As Double = 0.0
    Public Property Handle As String
    Public Property Text As String
    Public Property Height As Double
    Public Property Rotation As Double
    Public Property Thickness As Double
    Public Property Elevation As Double
    ''' <summary>
    ''' The normal, like the extrusion below, defaults to the unit vector (0, 0, 1), which is the
    ''' positive Z axis.
    ''' </summary>
    Public Property NormalX As Double = 0.0
    Public Property NormalY As Double = 0.0
    Public Property NormalZ As Double = 1.0
    Public Property BlockName As String
    ''' <summary>
    ''' PointD is a structure, so this property returns a copy. To move the insertion point, assign
    ''' a whole new PointD; setting .X through the property does not compile.
    ''' </summary>
    Public Property InsertionPoint As PointD = New PointD() With {.X = 0, .Y = 0, .Z = 0}
    Public Property ScaleX As Double = 1.0
    Public Property ScaleY As Double = 1.0
    Public Property ScaleZ As Double = 1.0
    Public Property Closed As Boolean
    Public Property Bulges As List(Of Double) = New List(Of Double)
    Public Property Width As Double
    Public Property ExtrusionX As Double = 0.0
    Public Property ExtrusionY As Double = 0.0
    Public Property ExtrusionZ As Double = 1.0

    ''' <summary>
    ''' A LINE or polyline needs at least two points, a circle or arc needs a strictly positive
    ''' radius, and an arc also needs unequal angles. Text kinds need non-empty Text, INSERT needs a
    ''' BlockName, and every other kind is valid.
    ''' </summary>
    Public ReadOnly Property IsValid As Boolean
        Get
            Select Case Type
                Case EntityType.LINE
                    Return Points.Count >= 2
                Case EntityType.CIRCLE
                    Return Radius > 0
                Case EntityType.ARC
                    ' The angle check compares raw numbers, so StartAngle 0 and EndAngle 360 count
                    ' as different here.
                    Return Radius > 0 AndAlso StartAngle <> EndAngle
                Case EntityType.POLYLINE, EntityType.LWPOLYLINE
                    Return Points.Count >= 2
                Case EntityType.POINT
                    Return True
                Case EntityType.TEXT, EntityType.MTEXT
                    Return Not String.IsNullOrEmpty(Text)
                Case EntityType.INSERT
                    Return Not String.IsNullOrEmpty(BlockName)
                Case Else
                    Return True
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Returns (min, max) corners. The min values start at Double.MaxValue and the max values at
    ''' Double.MinValue, so the first point read replaces them.
    ''' </summary>
    Public Function GetBoundingBox() As (PointD, PointD)
        Dim minX As Double = Double.MaxValue
        Dim minY As Double = Double.MaxValue
        Dim minZ As Double = Double.MaxValue
        Dim maxX As Double = Double.MinValue
        Dim maxY As Double = Double.MinValue
        Dim maxZ As Double = Double.MinValue

        ' CIRCLE, ARC, TEXT, MTEXT and the Else case never assign Z, so their min Z stays
        ' Double.MaxValue and max Z stays Double.MinValue. An empty Points list leaves all three
        ' axes at these starting values.
        Select Case Type
            Case EntityType.LINE
                For Each pt In Points
                    minX = Math.Min(minX, pt.X)
                    minY = Math.Min(minY, pt.Y)
                    minZ = Math.Min(minZ, pt.Z)
                    maxX = Math.Max(maxX, pt.X)
                    maxY = Math.Max(maxY, pt.Y)
                    maxZ = Math.Max(maxZ, pt.Z)
                Next

            Case EntityType.CIRCLE
                ' For example, center (5, 5) with radius 2 gives the box (3, 3) to (7, 7).
                minX = CenterX - Radius
                minY = CenterY - Radius
                maxX = CenterX + Radius
                maxY = CenterY + Radius

            Case EntityType.ARC
                ' Basitleştirilmiş yaklaşım
                minX = CenterX - Radius
                ' The arc gets its full circle's square, so the box contains the arc but may be
                ' larger than it.
                minY = CenterY - Radius
                maxX = CenterX + Radius
                maxY = CenterY + Radius

            Case EntityType.POLYLINE, EntityType.LWPOLYLINE
                For Each pt In Points
                    minX = Math.Min(minX, pt.X)
                    minY = Math.Min(minY, pt.Y)
                    minZ = Math.Min(minZ, pt.Z)
                    maxX = Math.Max(maxX, pt.X)
                    maxY = Math.Max(maxY, pt.Y)
                    maxZ = Math.Max(maxZ, pt.Z)
                Next

            Case EntityType.POINT
                minX = CenterX
                minY = CenterY
                minZ = CenterZ
                maxX = CenterX
                maxY = CenterY
                maxZ = CenterZ

            Case EntityType.TEXT, EntityType.MTEXT
                ' Basitleştirilmiş yaklaşım
                Dim textLength As Integer = If(String.IsNullOrEmpty(Text), 0, Text.Length)
                ' Width is estimated as length × Height × 0.6, and Rotation is ignored. For
                ' example, "ABCD" at height 2.5 gives a box 6 wide and 2.5 tall, starting at the
                ' center point.
                minX = CenterX
                minY = CenterY
                maxX = CenterX + (textLength * Height * 0.6) ' Ortalama harf genişliği
                maxY = CenterY + Height

            Case EntityType.INSERT
                ' Block için insertion point kullan
                minX = InsertionPoint.X
                minY = InsertionPoint.Y
                minZ = InsertionPoint.Z
                maxX = InsertionPoint.X
                maxY = InsertionPoint.Y
                maxZ = InsertionPoint.Z

            Case Else
                ' Other kinds get a fixed 0–100 square in X and Y.
                minX = 0 : minY = 0 : maxX = 100 : maxY = 100
        End Select

        Return (New PointD(minX, minY, minZ), New PointD(maxX, maxY, maxZ))
    End Function

    ''' <summary>
    ''' Coordinates use two decimals and angles one. The interpolation follows the current culture,
    ''' so the decimal separator can vary.
    ''' </summary>
    Public Overrides Function ToString() As String
        Select Case Type
            Case EntityType.LINE
                ' This guard keeps a LINE with fewer than two points from indexing past the end of
                ' Points.
                If Points.Count >= 2 Then
                    Return "LINE Layer:" & Layer & " From:" & Points(0).ToString() & " To:" & Points(1).ToString()
                Else
                    Return "LINE Layer:" & Layer & " (Invalid)"
                End If
            Case EntityType.CIRCLE
                Return "CIRCLE Layer:" & Layer & " Center:(" & $"{CenterX:F2},{CenterY:F2}" & ") Radius:" & $"{Radius:F2}"
            Case EntityType.ARC
                Return "ARC Layer:" & Layer & " Center:(" & $"{CenterX:F2},{CenterY:F2}" & ") " &
                       "Radius:" & $"{Radius:F2}" & " Angles:" & $"{StartAngle:F1}" & "-" & $"{EndAngle:F1}"
            Case EntityType.POLYLINE
                Return "POLYLINE Layer:" & Layer & " Points:" & Points.Count & " Closed:" & Closed
            Case EntityType.LWPOLYLINE
                Return "LWPOLYLINE Layer:" & Layer & " Points:" & Points.Count & " Closed:" & Closed
            Case EntityType.POINT
                Return "POINT Layer:" & Layer & " Position:(" & $"{CenterX:F2},{CenterY:F2}" & ")"
            Case EntityType.TEXT
                Return "TEXT Layer:" & Layer & " '" & Text & "' Position:(" & $"{CenterX:F2},{CenterY:F2}" & ") Height:" & $"{Height:F2}"
            Case EntityType.MTEXT
                Return "MTEXT Layer:" & Layer & " '" & Text & "' Position:(" & $"{CenterX:F2},{CenterY:F2}" & ")"
            Case EntityType.INSERT
                Return "INSERT Layer:" & Layer & " Block:'" & BlockName & "' Position:" & InsertionPoint.ToString()
            Case Else
                Return Type.ToString() & " Layer:" & Layer
        End Select
    End Function
End Class

''' <summary>
''' This is a mutable value type. New PointD() with no arguments gives (0, 0, 0).
''' </summary>
Public Structure PointD
    Public X As Double
    Public Y As Double
    Public Z As Double

    ''' <summary>
    ''' The two-argument form places the point on the Z = 0 plane.
    ''' </summary>
    Public Sub New(x As Double, y As Double)
        Me.X = x
        Me.Y = y
        Me.Z = 0
    End Sub

    Public Sub New(x As Double, y As Double, z As Double)
        Me.X = x
        Me.Y = y
        Me.Z = z
    End Sub

    ''' <summary>
    ''' Each axis is rounded to two decimals, so 3.14159 prints as 3.14.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return $"X:{X:F2}, Y:{Y:F2}, Z:{Z:F2}"
    End Function
End Structure
