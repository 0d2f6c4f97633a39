Imports System.Globalization
Imports System.IO
Imports AstSTEELAUTOMATIONLib

' The start: does the host's part for one model file. It creates the rule the file names, places it
' in a joint, applies the file's settings and prints what the rule holds.
Public Module Program

    ' A model file: the rule's ProgId and the settings to apply before the build.
    Public Class Model
        Public Property RuleProgId As String
        Public ReadOnly Property Settings As New List(Of KeyValuePair(Of String, String))
    End Class

    Public Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: RunJoint <model-file>")
            Return 2
        End If
        Dim model As Model = LoadModel(args(0))
        Dim rule As IRule = CreateRule(model.RuleProgId)
        Dim joint As JointClass = PlaceJoint(rule, model)

        Dim featureName As String = ""
        rule.GetFeatureName(featureName)
        Console.WriteLine("Rule " & model.RuleProgId)
        Console.WriteLine("Feature " & featureName)
        PrintSettings(joint, rule)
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
                Case Else
                    Throw New InvalidDataException(path & ": unknown line '" & line & "'")
            End Select
        Next
        Return model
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

    Public Sub PrintSettings(joint As JointClass, rule As IRule)
        joint.SaveData(rule)
        Console.WriteLine("Settings:")
        For Each entry As DictionaryEntry In joint.Saved.Items
            Console.WriteLine("  " & CStr(entry.Key) & " = " & Convert.ToString(entry.Value, CultureInfo.InvariantCulture))
        Next
    End Sub
End Module
