Namespace Global.LMScriptParserPrj10

    ''' <summary>
    ''' Reads and writes the functions of the page's script. A rollover statement names one object,
    ''' in the one form that RollOverStatement writes and RollOverPattern reads: RollOver("Img1");
    ''' </summary>
    Public Class CLMScriptParser10

        Private Const RollOverPattern As String = "RollOver\(""([^""]*)""\);"

        Public Shared Function RollOverStatement(ByVal objectname As String) As String
            Return "RollOver(""" & objectname & """);"
        End Function

        ''' <summary>
        ''' Finds "function function_name(...) {" and the brace that closes it, counting the braces
        ''' nested in the body. False when the function is missing.
        ''' </summary>
        Private Function FindFunction(ByVal script As String, ByVal function_name As String, ByRef bodyStart As Integer, ByRef bodyEnd As Integer) As Boolean
            Dim header = Regex.Match(script, "\bfunction\s+" & Regex.Escape(function_name) & "\s*\([^)]*\)\s*\{")
            If Not header.Success Then Return False
            bodyStart = header.Index + header.Length
            Dim depth = 1
            For bodyEnd = bodyStart To script.Length - 1
                If script(bodyEnd) = "{"c Then depth += 1
                If script(bodyEnd) = "}"c Then depth -= 1
                If depth = 0 Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Hands back, in order, the objects named by the rollover statements of the function;
        ''' Nothing when the function is missing or names none.
        ''' </summary>
        Public Sub GetRollOverObjectsInFunction(ByVal script As String, ByVal function_name As String, ByRef objects() As String)
            Dim bodyStart, bodyEnd As Integer
            objects = Nothing
            If Not FindFunction(script, function_name, bodyStart, bodyEnd) Then Return
            Dim found = Regex.Matches(script.Substring(bodyStart, bodyEnd - bodyStart), RollOverPattern)
            If found.Count > 0 Then objects = (From m As Match In found Select m.Groups(1).Value).ToArray()
        End Sub

        ''' <summary>Gives the script with an empty function of that name added at its end, unless it has one.</summary>
        Public Function AddFunction(ByVal script As String, ByVal function_name As String) As String
            If FindFunction(script, function_name, 0, 0) Then Return script
            Return script & vbCrLf & "function " & function_name & "() {" & vbCrLf & "}" & vbCrLf
        End Function

        ''' <summary>
        ''' Gives the script with the rollover statements of the function replaced by one for each
        ''' object, the function added when missing; its other statements stay as they are.
        ''' </summary>
        Public Function SetRollOverObjectsInFunction(ByVal script As String, ByVal function_name As String, ByVal objects() As String) As String
            Dim bodyStart, bodyEnd As Integer
            script = AddFunction(script, function_name)
            FindFunction(script, function_name, bodyStart, bodyEnd)
            Dim statements = ""
            For Each objectname In objects
                statements &= vbCrLf & vbTab & RollOverStatement(objectname)
            Next
            Dim body = Regex.Replace(script.Substring(bodyStart, bodyEnd - bodyStart), "\s*" & RollOverPattern, "")
            Return script.Substring(0, bodyStart) & statements & body & script.Substring(bodyEnd)
        End Function

    End Class

End Namespace
