' Builds one or two diagonal braces for the current row between two horizontal members and reports
' whether any brace was made. A row coordinate system is taken from the system one and moved along
' X by the setting-out distance. A start point is found by casting an axis onto the lower rail and
' an end point by casting onto the upper rail or eaves beam, and both points may then be
' staggered. The row's place relative to the middle row decides which single braces
' CreateSingleZenreNiaBrace builds from these points, using the class's row, rail, strut and brace
' fields.
Imports System
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports DSCGEOMCOMLib
Imports DSCODBCCOMLib
Imports System.IO
Imports System.Xml.Serialization
Imports ASBaseLibrary
Imports DralaRen.modUtility
Partial Public Class ZenreNiaSideRailAntiSagNew
    Inherits ASBaseLibrary.SideAntiSagBase2


#Region "Members Variables"

#End Region

#Region "Create Components"

      
    ''' <summary>
    ''' Returns True if at least one single brace was created; a failed rail intersection throws
    ''' CancelRuleException instead of returning False.
    ''' </summary>
    Private Function CreateZenreNiaSideDiagonalBrace(ByVal PreSettingOut As Double, ByVal SettingOut As Double, ByVal PostSettingOut As Double, ByVal strutType As String,
                                                   Optional ByVal forEaves As Boolean = False, Optional ByVal IsTest As Boolean = False) As Boolean


        'The strut is placed so that its CL is at SettingOut from the system y axis. 
        Dim rowcs As DSCGEOMCOMLib.CS3d = New DSCGEOMCOMLib.CS3dClass
        rowcs.setFrom(Me.SystemCS)
        Dim vectCS As DSCGEOMCOMLib.Vector3d = New DSCGEOMCOMLib.Vector3dClass
        Dim pt3D As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass

        ' Moves the row origin along X by SettingOut, so a SettingOut of 1500 places the brace
        ' centreline 1500 from the system origin.
        vectCS.setFrom(rowcs.XAxis)
        vectCS.Normalize()
        vectCS.Multiply(SettingOut)
        pt3D.setFrom(rowcs.Origin)
        pt3D.Add(vectCS)
        rowcs.Origin = pt3D

        Dim Pt1 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass
        Dim Pt2 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass
        'Get the point on the rail web.  The strut needs to end on the web.  
        Dim bottomRail, topRail As AstSTEELAUTOMATIONLib.StraightBeam
        ' Eaves bays run from the last side rail to the eaves beam; other bays use the rail at
        ' m_RailCount and the next one, so m_RailCount + 1 must be a valid index.
        If forEaves Then
            bottomRail = Me.SideRails.Item(Me.SideRails.Count - 1)
            topRail = Me.EavesBeam
        Else
            bottomRail = Me.SideRails.Item(m_RailCount)
            topRail = Me.SideRails.Item(m_RailCount + 1)
        End If

        'Calculate the point to build the strut from.  This is based on the row web.
        Pt1.Create(0, 9999999, Me.RailData.GaugeLine1 + m_DiagonalBrace.OffsetZ)
        ' Starts far out on +Y at gauge line height plus the offset, then casts along Y onto the
        ' bottom rail.
        Pt1.TransformBy(rowcs.Matrix3d)
        Dim vAxis As ASBaseLibrary.Axis = New ASBaseLibrary.Axis
        vAxis.Direction.setFrom(rowcs.YAxis)
        vAxis.Origin.setFrom(Pt1)
        Dim endPoint As DSCGEOMCOMLib.Point3d = New Point3dClass
        If vAxis.IntersectWithBeam(bottomRail, endPoint, AstSTEELAUTOMATIONLib.eBodyContext.kNormalBody, True, False) = False Then
            ' Cancel creation
            Throw New CancelRuleException
        End If
        ' Set the start point of the strut
        Pt1.setFrom(endPoint)

        ' For eaves the top member is searched at rail height minus 10, and the found point is
        ' moved back to gauge height afterwards.
        If forEaves Then
            'Calculate the end of the strut 
            Pt2.Create(0, -9999999, Me.RailData.Height - 10)
        Else
            'Calculate the end of the strut 
            Pt2.Create(0, -9999999, Me.RailData.GaugeLine1 + m_DiagonalBrace.OffsetZ)
        End If
        Pt2.TransformBy(rowcs.Matrix3d)
        vAxis.Direction.setFrom(rowcs.YAxis)
        vAxis.Direction.Multiply(-1)
        vAxis.Origin.setFrom(Pt2)
        If vAxis.IntersectWithBeam(topRail, endPoint, AstSTEELAUTOMATIONLib.eBodyContext.kNormalBody, True, False) = False Then
            ' Cancel creation
            Throw New CancelRuleException
        End If
        ' Set the end point of the strut
        Pt2.setFrom(endPoint)

        If forEaves Then
            vectCS.setFrom(rowcs.ZAxis)
            vectCS.Normalize()
            ' Shifts by gauge height minus search height; a gauge of 50, an offset of 0 and a
            ' height of 200 give 50 - 190 = -140 along Z.
            vectCS.Multiply(Me.RailData.GaugeLine1 + m_DiagonalBrace.OffsetZ - (Me.RailData.Height - 10))
            Pt2.Add(vectCS)
        End If

        ' Staggered struts move the start point along X by the stagger factor times half the hole
        ' pitch; the end point moves too, except on the first and last rows.
        If strutType = "SS" Then
            vectCS.setFrom(rowcs.XAxis)
            vectCS.Normalize()
            vectCS.Multiply(m_StrutStaggerFact * (m_StrutData.HolesPitch_X / 2))
            Pt1.Add(vectCS)
            If Not m_RowCount = 0 Then
                If Not m_NumberOfRows - 1 = m_RowCount Then Pt2.Add(vectCS)
            End If
        End If

        Dim isQuarterMid As Boolean = False

        Dim prestrutCreated As Boolean = False
        Dim poststrutCreated As Boolean = False

        ' A row before the midpoint gets a -1 brace, a row after it gets a +1 brace, and the
        ' middle row gets both. With 5 rows the midpoint is 3, so indices 0-1 are pre, 3-4 are
        ' post, and 2 gets both. An even count has no middle row.
        If m_RowCount + 1 < (m_NumberOfRows + 1) / 2 Then

            prestrutCreated = CreateSingleZenreNiaBrace(-1, PreSettingOut, Pt1, Pt2, strutType, False, bottomRail, topRail, forEaves, IsTest)
        ElseIf m_RowCount + 1 > (m_NumberOfRows + 1) / 2 Then

            poststrutCreated = CreateSingleZenreNiaBrace(1, PostSettingOut, Pt1, Pt2, strutType, False, bottomRail, topRail, forEaves, IsTest)


        Else 'Row in the middle
            ' isQuarterMid is only set for a middle row when there are three or more rows.
            If m_NumberOfRows > 2 Then isQuarterMid = True
            prestrutCreated = CreateSingleZenreNiaBrace(-1, PreSettingOut, Pt1, Pt2, strutType, isQuarterMid, bottomRail, topRail, forEaves, IsTest)
            poststrutCreated = CreateSingleZenreNiaBrace(1, PostSettingOut, Pt1, Pt2, strutType, isQuarterMid, bottomRail, topRail, forEaves, IsTest)

        End If

        If prestrutCreated OrElse poststrutCreated Then Return True
        Return False

    End Function

#End Region

End Class
