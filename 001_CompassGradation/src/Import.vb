' Upgrades an older gradation project XML in place before Project loads it, choosing steps from
' the root's Version attribute. Each step finds particular aggregate properties, converts values
' held in unit code 11 to code 10, and resets their unit metadata to 10. The steps are cumulative:
' a version 1 file gets both, a version 2 file only the second, and version 3 or later is left
' unchanged.
Imports System
Imports System.Xml
Imports LORDATIX.Units

''' <summary>
''' Code to translate a gradation project file from earlier to later version.
''' </summary>
Friend Module Import

   Public Function ImportProject(ByVal aoProjectNode As XmlNode) As Boolean

      Dim lfUnit As Single
      Dim liVersion As Integer

      ' If the Version attribute is missing, this throws, and the Try block in Open catches and
      ' logs the error.
      liVersion = CInt(aoProjectNode.SelectSingleNode("@Version").InnerText)

      If liVersion < 2 Then 'Convert any Sieve Diameters stored in mm to inches units
         For Each loNode As XmlNode In aoProjectNode.SelectNodes("Aggregates/Aggregate/Property[@ID=11]")
            If loNode.SelectSingleNode("Units/@Current").InnerText = "11" Then
               If UnitConversion.ConvertUnit(CSng(loNode.SelectSingleNode("Value").InnerText), lfUnit, 11, 10) = True Then
                  loNode.SelectSingleNode("Value").InnerText = lfUnit.ToString
               End If
            End If
            ' The unit attributes are rewritten for every matched property, including those
            ' already in code 10, so each one ends up listing 10 and 13 with range 10.
            loNode.SelectSingleNode("Units/@Current").InnerText = "10"
            loNode.SelectSingleNode("Units/@Default").InnerText = "10"
            loNode.SelectSingleNode("Units/@DefaultUSCS").InnerText = "10"
            loNode.SelectSingleNode("Units/@List").InnerText = "10,13"
            loNode.SelectSingleNode("Units/@Range").InnerText = "10"
         Next
      End If

      If liVersion < 3 Then 'Convert all values stored in mmBin(11) to in(10)
         ' Applies the same conversion to properties 9 and 19. Files at version 2 skip the block
         ' above and get only this one.
         For Each loNode As XmlNode In aoProjectNode.SelectNodes("Aggregates/Aggregate/Property[(@ID=9) or (@ID=19)]")
            If loNode.SelectSingleNode("Units/@Current").InnerText = "11" Then
               If UnitConversion.ConvertUnit(CSng(loNode.SelectSingleNode("Value").InnerText), lfUnit, 11, 10) = True Then
                  loNode.SelectSingleNode("Value").InnerText = lfUnit.ToString
               End If
            End If
            loNode.SelectSingleNode("Units/@Current").InnerText = "10"
            loNode.SelectSingleNode("Units/@Default").InnerText = "10"
            loNode.SelectSingleNode("Units/@DefaultUSCS").InnerText = "10"
            loNode.SelectSingleNode("Units/@List").InnerText = "10,13"
            loNode.SelectSingleNode("Units/@Range").InnerText = "10"
         Next
      End If

      ' Always True when no exception occurs; Open calls this with Call and ignores the result.
      ImportProject = True

   End Function

End Module
