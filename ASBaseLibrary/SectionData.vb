' The type of PurlinData / RailData / m_RailData.
Public Class MemberSectionData
    Public Property StandardKEY As String
    Public Property Height As Double
    Public Property Thickness As Double
    Public Property GaugeLine1 As Double
    Public Property GaugeLine2 As Double
    Public Property GaugeLines As Integer

    ''' <summary>
    ''' The data of a purlin or rail section, from the row of AstorRules.UK_SPT_CR_MemberSections
    ''' whose column 0 is the section name (as the profile names it); then StandardKEY (the
    ''' section's key in the accessory tables; C sections start "ZenreNia_C"), Height, Thickness
    ''' (sheet), GaugeLine1 (first hole row, from the bottom edge), GaugeLine2 (pitch to the next
    ''' row), GaugeLines (rows). A section the table lacks cancels the rule.
    ''' </summary>
    Public Shared Function GetMemberSectionData(sectionName As String) As MemberSectionData
        Dim data As New MemberSectionData
        GeneralHelpers.DatabaseUtilities.Fill(data, GeneralHelpers.DatabaseUtilities.ReadRow("UK_SPT_CR_MemberSections", sectionName), 1,
            "StandardKEY", "Height", "Thickness", "GaugeLine1", "GaugeLine2", "GaugeLines")
        Return data
    End Function
End Class
Public Class EavesBrace
    Public Property KEY As String
    Public Property EavesBeamHeight As Double
    Public Property EavesBeamThickness As Double
    Public Property EavesBeamGaugeLine1 As Double
    Public Property EavesBeamGaugeLine2 As Double
    Public Property EavesBeamGaugeLine3 As Double
    Public Property EavesBeamGaugeLines As Integer
    Public Property SetoutDistance As Double
    Public Property WebBendDistance As Double
    Public Property TieClassName As String
    Public Property TieSectionName As String
    Public Property TieOffset As Double
    Public Property BottomCleatClassName As String
    Public Property BottomCleatSectionName As String
    Public Property BottomCleatLength As Double
    Public Property BottomCleatThickness As Double
    Public Property BottomBoltsDiameter As Double
    Public Property BottomEndDistance As Double
    Public Property BottomHolesPitch As Double
    Public Property BottomPointOffset As Double
    Public Property TopCleatClassName As String
    ' sic (spelling as used)
    Public Property TopCleatSectoinName As String
    Public Property TopCleatLength As Double
    Public Property TopBoltsDiameter As Double
    Public Property TopEndDistance As Double
    Public Property TopPointOffset As Double
    Public Property StiffenerClassName As String
    Public Property StiffenerSectionName As String
    Public Property StiffenerLength As Double
    Public Property StiffenerBottomGap As Double
    Public Property FlangeBoltsDiameter As Double
    Public Property WebBoltsDiameter As Double

    ''' <summary>
    ''' Takes the eaves beam's section data (KEY is its standard key) and its flange gauge.
    ''' </summary>
    Public Sub SetEavesBeam(beam As AstSTEELAUTOMATIONLib.IStraightBeam)
        Dim data As MemberSectionData = MemberSectionData.GetMemberSectionData(beam.getProfType().getSectionName())
        KEY = data.StandardKEY
        EavesBeamHeight = data.Height
        EavesBeamThickness = data.Thickness
        EavesBeamGaugeLines = data.GaugeLines
        EavesBeamGaugeLine1 = data.GaugeLine1
        EavesBeamGaugeLine2 = data.GaugeLine2
        ' The flange bolts of the eaves beam sit on the middle of its flange.
        EavesBeamGaugeLine3 = beam.getProfType().getGeometricalData(AstSTEELAUTOMATIONLib.eProfCommonData.eWdt) / 2
    End Sub
End Class
Public Class ColdRolledStrut
    Public Property ClassName As String
    Public Property SectionName As String
    Public Property RidgeCleatClassName As String
    Public Property RidgeCleatSectionName As String
    Public Property DroppedCleatClassName As String
    Public Property DroppedCleatSectionName As String
    Public Property Cleat As New CleatData
    Public Property BoltDiameter As Double
    Public Property HolesPitch_X As Double
    Public Property HolesIn_X As Integer
    Public Property HolesIn_Y As Integer
    Public Property NumberOfBolts_X As Integer
    Public Property NumberOfBolts_Y As Integer
    Public Property EndGap As Double
    Public Property Offset As Double
    Public Property CSRotation As Double
    Public Property PointRefFactor As Double
End Class
' The type of ColdRolledStrut.Cleat.
Public Class CleatData
    Public Property ClassName As String
    Public Property SectionName As String
    ' sic
    Public Property Lenght As Double
    Public Property Offset As Double
    Public Property Rotation As Double
End Class
Public Class DiagonalBrace
    Public Property ClassName As String
    Public Property SectionName As String
    Public Property OffsetZ As Double
    Public Property ShortenAtStart As Double
    Public Property ShortenAtEnd As Double
    Public Property HolesPitchX As Double
    Public Property BoltsDiameter As Double
End Class
