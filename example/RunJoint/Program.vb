Imports System.Globalization
Imports System.IO
Imports AstSTEELAUTOMATIONLib

' The start: does the host's part for one model file. It creates the rule the file names and the model's
' members, places the rule in a joint, applies the file's settings, answers the rule's picks, builds the
' joint and prints what it made, its settings (again after a save and a load into a new joint), its export
' data and its feature name.
Public Module Program

    ' A model file: the rule's ProgId, the model's members by name, the answers to the rule's picks and the
    ' settings to apply before the build.
    Public Class Model
        Public Property RuleProgId As String
        Public ReadOnly Property Objects As New Dictionary(Of String, AstObjectClass)
        Public ReadOnly Property Picks As New List(Of AstObjectsArr)
        Public ReadOnly Property Settings As New List(Of KeyValuePair(Of String, String))
    End Class

    Public Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: RunJoint <model-file>")
            Return 2
        End If
        MessageBoxes.Watch()
        Dim model As Model = LoadModel(args(0))
        Dim rule As IRule = CreateRule(model.RuleProgId)
        Dim joint As JointClass = PlaceJoint(rule, model)
        Console.WriteLine("Rule " & model.RuleProgId)
        Build(joint, model)
        PrintCreated(joint)
        PrintSettings(joint, rule)
        Console.WriteLine("After save and load into a new joint:")
        Dim copy As JointClass = SaveAndLoad(joint)
        PrintSettings(copy, copy.Rule)
        PrintExportData(rule)
        Dim featureName As String = ""
        rule.GetFeatureName(featureName)
        Console.WriteLine("Feature " & featureName)
        For Each text As String In MessageBoxes.Texts
            Console.WriteLine("Message box closed: " & text)
        Next
        Return 0
    End Function

    Public Function LoadModel(path As String) As Model
        Dim model As New Model
        For Each raw As String In File.ReadAllLines(path)
            Dim line As String = raw.Trim()
            If line = "" OrElse line.StartsWith("#") Then Continue For
            Dim word As String = line.Split(" "c)(0)
            Dim rest As String = line.Substring(word.Length).Trim()
            Select Case word
                Case "Rule"
                    model.RuleProgId = rest
                Case "Set"
                    Dim eq As Integer = rest.IndexOf("="c)
                    model.Settings.Add(New KeyValuePair(Of String, String)(rest.Substring(0, eq).Trim(), rest.Substring(eq + 1).Trim()))
                Case "Beam"
                    Dim f As String() = rest.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                    model.Objects.Add(f(0), New StraightBeamClass(f(1), f(2), Nothing, ParsePoint(f(3)), ParsePoint(f(4)), If(f.Length > 5, ParseVector(f(5)), Nothing)))
                Case "Bolt"
                    Dim f As String() = rest.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim bolt As New BoltClass(Nothing, "", "", 0, 0, 1, 1, CDbl(Val(f(1))), AxisCS(ParsePoint(f(2)), ParseVector(f(3))))
                    bolt.Connect(Objects(model, f(4)))
                    model.Objects.Add(f(0), bolt)
                Case "Pick"
                    model.Picks.Add(If(rest = "-", New AstObjectsArrClass, Objects(model, rest)))
                Case Else
                    Throw New InvalidDataException(path & ": unknown line '" & line & "'")
            End Select
        Next
        Return model
    End Function

    ' The named objects of "a,b,..." in order.
    Private Function Objects(model As Model, names As String) As AstObjectsArr
        Dim arr As New AstObjectsArrClass
        For Each name As String In names.Split(","c)
            If Not model.Objects.ContainsKey(name) Then Throw New InvalidDataException("No object '" & name & "' in the model.")
            arr.Add(model.Objects(name))
        Next
        Return arr
    End Function

    Private Function ParsePoint(text As String) As DSCGEOMCOMLib.Point3d
        Dim c As Double() = text.Split(","c).Select(Function(v) Double.Parse(v, CultureInfo.InvariantCulture)).ToArray()
        Dim point As New DSCGEOMCOMLib.Point3dClass
        point.Create(c(0), c(1), c(2))
        Return point
    End Function

    Private Function ParseVector(text As String) As DSCGEOMCOMLib.Vector3d
        Return ParsePoint(text).Subtract(New DSCGEOMCOMLib.Point3dClass)
    End Function

    ' A CS at the point with Z along the axis.
    Private Function AxisCS(origin As DSCGEOMCOMLib.Point3d, axis As DSCGEOMCOMLib.Vector3d) As DSCGEOMCOMLib.CS3d
        Dim x As DSCGEOMCOMLib.Vector3d = axis.CrossProduct(ParseVector(If(Math.Abs(axis.z) < 0.9 * axis.Length, "0,0,1", "1,0,0")))
        Return New DSCGEOMCOMLib.CS3dClass With {.Origin = origin, .XAxis = x, .YAxis = axis.CrossProduct(x), .ZAxis = axis}
    End Function

    ' Creates the rule by its ProgId, as the host does (the ProgId is the class's full name).
    Public Function CreateRule(progId As String) As IRule
        Dim ruleType As Type = Reflection.Assembly.Load(progId.Split("."c)(0)).GetType(progId, True)
        Return CType(Activator.CreateInstance(ruleType), IRule)
    End Function

    ' Places the rule in a new joint and applies the model's settings through the joint's saved data.
    Public Function PlaceJoint(rule As IRule, model As Model) As JointClass
        Dim joint As New JointClass With {.Rule = rule}
        rule.Joint = joint
        joint.SaveData(rule)
        For Each setting As KeyValuePair(Of String, String) In model.Settings
            If Not joint.Saved.HasItem(setting.Key) Then Throw New InvalidDataException("The rule has no setting '" & setting.Key & "'.")
            Dim current As Object = joint.Saved.ReadItem(setting.Key)
            joint.Saved.WriteItem(setting.Key, If(current Is Nothing, CObj(setting.Value), Convert.ChangeType(setting.Value, current.GetType(), CultureInfo.InvariantCulture)))
        Next
        joint.LoadData(rule)
        Return joint
    End Function

    ' As the user placing the joint: the rule asks for its members, answered by the model's picks, and builds.
    ' A rule that cancels leaves the joint without objects, as the host does.
    Public Sub Build(joint As JointClass, model As Model)
        Dim astUI As New AstUIClass
        For Each pick As AstObjectsArr In model.Picks
            astUI.Answers.Enqueue(pick)
        Next
        Try
            joint.Rule.Query(astUI)
            joint.Rule.CreateObjects()
        Catch cancel As ASBaseLibrary.CancelRuleException
            Console.WriteLine("The rule cancelled the joint: " & cancel.Message)
            joint.CreatedObjects = New AstObjectsArrClass
        End Try
    End Sub

    ' Saves the joint and loads its data into a new rule of the same class in a new joint.
    Public Function SaveAndLoad(joint As JointClass) As JointClass
        joint.SaveData(joint.Rule)
        Dim rule As IRule = CType(Activator.CreateInstance(joint.Rule.GetType()), IRule)
        Dim copy As New JointClass With {.Rule = rule}
        rule.Joint = copy
        For Each entry As DictionaryEntry In joint.Saved.Items
            copy.Saved.WriteItem(CStr(entry.Key), entry.Value)
        Next
        copy.LoadData(rule)
        Return copy
    End Function

    Public Sub PrintCreated(joint As JointClass)
        Console.WriteLine("Created objects:")
        For Each obj As AstObjectClass In joint.CreatedObjects
            Dim role As RoleClass = TryCast(obj.Role, RoleClass)
            Dim line As String = "  " & obj.GetType().Name.Replace("Class", "") & " " & If(role Is Nothing, "-", role.Name)
            If TypeOf obj Is StraightBeamClass Then
                Dim beam As StraightBeamClass = CType(obj, StraightBeamClass)
                line &= " " & beam.SectionName & " " & Coordinates(beam.StartPoint) & " " & Coordinates(beam.EndPoint)
            ElseIf TypeOf obj Is BoltClass Then
                line &= " " & Coordinates(CType(obj, BoltClass).cs.Origin)
            ElseIf TypeOf obj Is PlateClass Then
                line &= " " & Coordinates(CType(obj, PlateClass).cs.Origin)
            ElseIf TypeOf obj Is WeldClass Then
                line &= " " & Coordinates(CType(obj, WeldClass).Point)
            ElseIf TypeOf obj Is HoleClass Then
                line &= " " & Coordinates(CType(obj, HoleClass).cs.Origin)
            End If
            Console.WriteLine(line)
        Next
    End Sub

    Private Function Coordinates(point As DSCGEOMCOMLib.Point3d) As String
        Return String.Format(CultureInfo.InvariantCulture, "({0:0.#},{1:0.#},{2:0.#})", point.x, point.y, point.z)
    End Function

    Public Sub PrintExportData(rule As IRule)
        Dim filer As New RuleExportFiler
        rule.GetExportData(filer)
        Console.WriteLine("Export data:")
        For Each entry As KeyValuePair(Of Object, eRuleExportDataType) In filer.Entries
            Console.WriteLine("  " & Convert.ToString(entry.Key, CultureInfo.InvariantCulture) & " " & entry.Value.ToString())
        Next
    End Sub

    Public Sub PrintSettings(joint As JointClass, rule As IRule)
        joint.SaveData(rule)
        Console.WriteLine("Settings:")
        For Each entry As DictionaryEntry In joint.Saved.Items
            Console.WriteLine("  " & CStr(entry.Key) & " = " & Convert.ToString(entry.Value, CultureInfo.InvariantCulture))
        Next
    End Sub
End Module
