' Holds the drawing data: plain line, circle and polyline records, a document that keeps an entity
' list and a layer table keyed by name, and the settings of one layer. The document's
' GetBoundingBox merges the box of each valid entity into one overall box. It falls back to a
' fixed 0..100 square when there is nothing to measure.
Imports System.Drawing.Drawing2D
Imports System.Drawing

#Region "BASIC DXF ELEMENTS"
Public Class DXLine
    Property StartX As Double
    Property StartY As Double
    Property EndX As Double
    Property EndY As Double
End Class

Public Class DXCircle
    Property CenterX As Double
    Property CenterY As Double
    Property Radius As Double
End Class

Public Class DXPolyline
    Property Points As New List(Of PointF)
End Class
#End Region

#Region "DXFDocument"
Public Class DXFDocument
    Public Property Entities As New List(Of DXEntity)
    Public Property Layers As New Dictionary(Of String, DXFLayer)
    Public Property FileName As String
    Public Property Version As String
    Public Property InsertionBase As New PointD(0, 0, 0)
    Public Property ExtMin As New PointD(0, 0, 0)
    Public Property ExtMax As New PointD(0, 0, 0)
    Public Property LimitsMin As New PointD(0, 0, 0)
    Public Property LimitsMax As New PointD(0, 0, 0)

    ''' <summary>
    ''' Returns the (min, max) corners as a tuple, taking Item1 of each entity box as its minimum
    ''' and Item2 as its maximum.
    ''' </summary>
    Public Function GetBoundingBox() As (PointD, PointD)
        If Entities.Count = 0 Then
            Return (New PointD(0, 0, 0), New PointD(100, 100, 0))
        End If

        ' Minimums start at Double.MaxValue and maximums at Double.MinValue, so the first valid
        ' box overwrites them on every axis.
        Dim minX As Double = Double.MaxValue
        Dim minY As Double = Double.MaxValue
        Dim minZ As Double = Double.MaxValue
        Dim maxX As Double = Double.MinValue
        Dim maxY As Double = Double.MinValue
        Dim maxZ As Double = Double.MinValue

        For Each entity In Entities
            If Not entity.IsValid Then Continue For
            Dim box = entity.GetBoundingBox()
            minX = Math.Min(minX, box.Item1.X)
            minY = Math.Min(minY, box.Item1.Y)
            minZ = Math.Min(minZ, box.Item1.Z)
            maxX = Math.Max(maxX, box.Item2.X)
            maxY = Math.Max(maxY, box.Item2.Y)
            maxZ = Math.Max(maxZ, box.Item2.Z)
        Next

        ' minX is still at its seed only when every entity failed IsValid. For example, three
        ' entities that are all invalid give the same default box as an empty list, never infinite
        ' extents.
        If minX = Double.MaxValue Then
            Return (New PointD(0, 0, 0), New PointD(100, 100, 0))
        End If

        Return (New PointD(minX, minY, minZ), New PointD(maxX, maxY, maxZ))
    End Function
End Class
#End Region

#Region "DXFLayer"
Public Class DXFLayer
    ''' <summary>
    ''' A new layer defaults to name "0", color index 7 and continuous lines, matching the first
    ''' layer that the exporter writes.
    ''' </summary>
    Public Property Name As String = "0"
    Public Property ColorIndex As Integer = 7 ' Beyaz (varsayılan)
    Public Property LineType As String = "Continuous"
    Public Property IsVisible As Boolean = True
    Public Property IsFrozen As Boolean = False
    Public Property IsLocked As Boolean = False
    Public Property LineWeight As Double = 0
End Class
#End Region
