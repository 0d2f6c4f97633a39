' Checks the geometry of a rat-column joint: how a rail's surface sits along a frame's Y axis, and
' which bolts attached to a beam sit at a given offset. Both functions measure positions against a
' coordinate system, either the caller's or m_SystemCS with its origin optionally moved, and
' accept matches within a fixed tolerance. GetNearestBolt reads the shared m_SystemCS and
' VCRatColumnChangeHanding, so these must be set before it is called. It can also report a second
' bolt from another beam through a ByRef argument.
Imports System.Runtime.InteropServices
Imports AstSTEELAUTOMATIONLib
Imports DSCGEOMCOMLib
Imports VB = Microsoft.VisualBasic


Partial Public Class ZenreNiaVCRatColumn
    Inherits ASBaseLibrary.VCRAtColumnBase1


    ''' <summary>
    ''' Returns True when the rail's Y-direction distance differs by less than EPS between refPoint
    ''' and refPoint shifted by dist along Z, so the flange is level over that span; e.g. distances
    ''' of 40 and 41.5 with EPS 3 give True.
    ''' </summary>
    Private Function CheckRailFlange(ByVal thisCS As CS3d, ByVal thisRail As StraightBeam,
                                     ByVal refPoint As Point3d, ByVal dist As Double,
                                     Optional ByVal EPS As Double = 3.0) As Boolean
        Dim ixPoint As New Point3d
        Dim newPointDistance As Double
        Dim newPoint As New Point3d
        Dim thisAxis As New ASBaseLibrary.Axis()
        ' The first probe runs along the CS Y axis through refPoint, and its hit on the rail gives
        ' the reference distance.
        thisAxis = New ASBaseLibrary.Axis(thisCS.YAxis, refPoint)
        thisAxis.IntersectWithBeam(thisRail, ixPoint, eBodyContext.eAllBodies, True, False)
        Dim refPointDistance As Double = refPoint.DistanceTo(ixPoint)
        Dim thisvect1 As New Vector3d
        newPoint.setFrom(refPoint)
        ' The Z axis is copied, normalized and then scaled, so the shift is exactly dist whatever
        ' the length of ZAxis.
        thisvect1.setFrom(thisCS.ZAxis)
        thisvect1.Normalize()
        thisvect1.Multiply(dist)
        newPoint.Add(thisvect1)
        thisAxis = New ASBaseLibrary.Axis(thisCS.YAxis, newPoint)
        ' ixPoint is reused, so this intersection overwrites the first hit point.
        thisAxis.IntersectWithBeam(thisRail, ixPoint, eBodyContext.eAllBodies, True, False)
        newPointDistance = newPoint.DistanceTo(ixPoint)
        If Math.Abs(refPointDistance - newPointDistance) < EPS Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Scans the bolts connected to beam and returns the first one whose origin, expressed in
    ''' m_SystemCS moved to refPoint, lies within 1 of the requested x offset; returns Nothing if no
    ''' bolt matches.
    ''' </summary>
    Private Function GetNearestBolt(ByVal beam As StraightBeam, ByVal AtDistance As Double,
                                    Optional ByVal refPoint As Point3d = Nothing,
                                    Optional ByVal ForEavesBeam As Boolean = False,
                                    Optional ByVal secondBeam As StraightBeam = Nothing,
                                    Optional ByRef RetBolt2 As Bolt = Nothing) As Bolt
        Dim RetBolt As Bolt = Nothing
        Dim CheckPoint As New Point3d
        Dim ConnObjects As AstObjectsArr
        ConnObjects = ThisJoint.CreateObjectsArray
        ConnObjects = beam.GetConnectedObjects
        Dim NewCS As New CS3d
        ' Working on a copy means moving the origin leaves m_SystemCS unchanged.
        NewCS.setFrom(m_SystemCS)
        If Not refPoint Is Nothing Then NewCS.Origin = refPoint
        Dim refCS As New CS3d
        For Each tobject As IAstObject In ConnObjects
            If (tobject.IsKindOf(eClassType.BT_BOLT) OrElse tobject.IsKindOf(eClassType.BT_BOLTGROUPS) OrElse tobject.IsKindOf(eClassType.BT_BOLT2)) Then
                Dim BoltObject As Bolt = tobject
                CheckPoint = BoltObject.cs.Origin
                ' Only bolts whose normal runs along the frame's Y axis count, and their origin is
                ' moved into local coordinates so that x is the offset from the reference.
                If BoltObject.Normal.IsParallelTo(NewCS.YAxis, 1) Then
                    CheckPoint.TransformBy(NewCS.Matrix3d.Inverse)
                    If ForEavesBeam Then
                        ' Upper eaves bolts have two midpoints centred on x=0 whose spacing is
                        ' twice AtDistance; e.g. AtDistance 75 needs midpoints 149 to 151 apart.
                        If Math.Abs(CheckPoint.x + 0.0) < 1.0 AndAlso BoltObject.MidPoints.Count = 2 Then 'for upper bolts
                            If Math.Abs(BoltObject.MidPoints.Item(0).DistanceTo(BoltObject.MidPoints.Item(1)) - 2 * AtDistance) < 1.0 Then
                                RetBolt = BoltObject
                                Exit For
                            Else
                                Continue For
                            End If
                        ElseIf Math.Abs(Math.Abs(CheckPoint.x) - AtDistance) < 1.0 AndAlso BoltObject.MidPoints.Count = 1 Then 'for lower bolts
                            RetBolt = BoltObject
                            Exit For
                        Else
                            Continue For
                        End If
                    ElseIf Me.VCRatColumnChangeHanding Then
                        If Math.Abs(CheckPoint.x - AtDistance) < 1.0 Then
                            RetBolt = BoltObject
                            Exit For
                        Else
                            Continue For
                        End If
                    Else
                        If Math.Abs(CheckPoint.x + AtDistance) < 1.0 Then
                            RetBolt = BoltObject
                            Exit For
                        Else
                            Continue For
                        End If
                    End If
                End If
            End If
        Next
        ' The second beam is searched only for eaves beams, for a single-midpoint bolt at |x| near
        ' AtDistance that is not the bolt already found; if nothing matches, RetBolt2 keeps the
        ' value passed in.
        If Not secondBeam Is Nothing Then
            If ForEavesBeam Then
                ConnObjects = secondBeam.GetConnectedObjects
                For Each tobject As IAstObject In ConnObjects
                    If (tobject.IsKindOf(eClassType.BT_BOLT) OrElse tobject.IsKindOf(eClassType.BT_BOLTGROUPS) OrElse tobject.IsKindOf(eClassType.BT_BOLT2)) Then
                        Dim BoltObject As Bolt = tobject
                        CheckPoint = BoltObject.cs.Origin
                        If BoltObject.Normal.IsParallelTo(NewCS.YAxis, 1) Then
                            CheckPoint.TransformBy(NewCS.Matrix3d.Inverse)
                            If Math.Abs(Math.Abs(CheckPoint.x) - AtDistance) < 1.0 AndAlso BoltObject.MidPoints.Count = 1 Then
                                If Not RetBolt Is Nothing Then
                                    If RetBolt.Id = BoltObject.Id Then
                                        Continue For
                                    Else
                                        RetBolt2 = BoltObject
                                        Exit For
                                    End If
                                Else
                                    RetBolt2 = BoltObject
                                    Exit For
                                End If
                            Else
                                Continue For
                            End If
                        End If
                    End If
                Next
            End If
        End If
        ' Whatever RetBolt2 receives, the return value is the bolt from the first beam only.
        Return RetBolt
    End Function

End Class
