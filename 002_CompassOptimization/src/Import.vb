''' <summary>
''' Upgrades a loaded project's XML in place. Each step whose version the project predates is
''' applied in ascending order, so an older file passes through every later step.
''' </summary>
Friend Module Import

    Public Function ImportProject(ByVal aoProjectNode As Xml.XmlNode) As Boolean

        Dim liVersion As Integer
        Dim loValueNode As Xml.XmlNode
        Dim loUnitNode As Xml.XmlNode
        Dim lsVersion As String

        lsVersion = aoProjectNode.SelectSingleNode("@Version").InnerText

        liVersion = 0
        ' "1.00" is treated as version 0. Any other text must parse as an integer, or CInt throws.
        If lsVersion <> "1.00" Then liVersion = CInt(lsVersion)

        '----------------------------------------------------------------------
        ' Update Version 1
        '----------------------------------------------------------------------
        If liVersion < 1 Then
            ' Version 0 projects get the Max of every Factor property with ID 3 set to 6.
            For Each loValueNode In aoProjectNode.SelectNodes("Factors/Factor/Property[@ID=3]/Max")
                loValueNode.InnerText = "6"
            Next
        End If

        '----------------------------------------------------------------------
        ' Update Version 2
        '----------------------------------------------------------------------
        If liVersion < 2 Then
            ' Only unit nodes whose DefaultUSCS is 168 are rewritten, so running the step again
            ' finds nothing left to change.
            For Each loUnitNode In aoProjectNode.SelectNodes("InputFactors/InputFactor/Property[@ID=10]/Units[@DefaultUSCS='168']")
                loUnitNode.SelectSingleNode("@List").InnerText = "168,189,169"
                loUnitNode.SelectSingleNode("@Default").InnerText = "189"
                loUnitNode.SelectSingleNode("@Range").InnerText = "189"
            Next
            ' True is returned only after this step runs. A project already at version 2 or higher
            ' reaches the end and returns the Boolean default, False.
            Return True
        End If

    End Function

End Module
