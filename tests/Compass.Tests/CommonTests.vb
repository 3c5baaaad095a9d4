Imports Compass.Common
Imports LORDATIX.Units

' The shared library's jobs: a property set loaded from XML, switched between unit systems and
' saved back; change tracking.
Public Class CommonTests

  ''' <summary>
  ''' The test's expectations depend on these values. Strength holds 4000 with range 0..10000 and
  ''' unit lists 30 and 31. Temperatures is an array of 32 and 212 with unit lists 20 and 21. Name
  ''' is a plain string with no units or range.
  ''' </summary>
  Private Const PropertySet As String =
    "<Project>" &
    "<Property ID='1' Name='Strength' DataType='13' IsArray='False' StringID='' HasRange='True' HasUnits='True' DefinitionID=''>" &
    "<Min>0</Min><Max>10000</Max><Units Current='30' Default='30' DefaultMetric='31' DefaultUSCS='30' Range='30' List='30,31'/><Value>4000</Value></Property>" &
    "<Property ID='2' Name='Temperatures' DataType='13' IsArray='True' StringID='' HasRange='False' HasUnits='True' DefinitionID=''>" &
    "<Units Current='20' Default='20' DefaultMetric='21' DefaultUSCS='20' Range='' List='20,21'/><Array><Item>32</Item><Item>212</Item></Array></Property>" &
    "<Property ID='4' Name='Name' DataType='18' IsArray='False' StringID=''><Value>Bridge deck</Value></Property>" &
    "</Project>"

  ''' <summary>
  ''' The document is passed ByRef so the caller keeps the same XmlDocument. It can then Save into
  ''' its DocumentElement and rebuild a second Properties from the saved nodes.
  ''' </summary>
  Private Shared Function Load(ByRef aoDoc As XmlDocument) As Properties
    aoDoc = New XmlDocument
    aoDoc.LoadXml(PropertySet)
    Return New Properties(aoDoc.DocumentElement.SelectNodes("Property"))
  End Function

  <Fact>
  Public Sub PropertiesSwitchUnitSystemsAndSaveBack()
    Dim loDoc As XmlDocument = Nothing
    Dim loProps As Properties = Load(loDoc)
    Dim loStrength As TGSingle = CType(loProps(1), TGSingle)
    Dim loTemps As TGSingleArray = CType(loProps(2), TGSingleArray)

    ' The third argument gives the number of decimal places both floats are rounded to before they
    ' are compared. Here 4000 read in megapascals must round to 27.58.
    Assert.Equal(4000.0F, loStrength.GetValue())
    Assert.Equal(27.58F, loStrength.GetValue(eUnit.Megapascal), 2)

    ' With True, each property takes its metric default unit and converts its stored value.
    ' Strength becomes Megapascal at 27.58. The temperature items 32 and 212 become 0 and 100 to
    ' three decimals.
    loProps.SetUnitSystem(True)
    Assert.Equal(eUnit.Megapascal, loStrength.Unit.ID)
    Assert.Equal(27.58F, loStrength.GetValue(), 2)
    Assert.Equal(0.0F, loTemps.GetValue(0), 3)
    Assert.Equal(100.0F, loTemps.GetValue(1), 3)

    ' Reloading from the saved nodes shows that Save wrote back both the current unit ID and the
    ' converted value, not the original 4000.
    loProps.Save(loDoc.DocumentElement)
    Dim loReloaded As Properties = New Properties(loDoc.DocumentElement.SelectNodes("Property"))
    Assert.Equal(eUnit.Megapascal, CType(loReloaded(1), TGSingle).Unit.ID)
    Assert.Equal(27.58F, CType(loReloaded(1), TGSingle).GetValue(), 2)

    ' Switching back must undo the conversion. Strength returns to 4000 at 0 decimals, which
    ' absorbs rounding from the round trip, and the second temperature returns to 212.
    loProps.SetUnitSystem(False)
    Assert.Equal(4000.0F, loStrength.GetValue(), 0)
    Assert.Equal(212.0F, loTemps.GetValue(1), 2)
  End Sub

  <Fact>
  Public Sub StatusRaisesNotSavedOnceThenChange()
    Dim loStatus As New Status
    Dim laiEvents As New List(Of Status.eStatusEvent)
    AddHandler loStatus.StatusChange, Sub(e) laiEvents.Add(e)

    ' Only the first change from the unchanged state raises NotSaved, and it comes before Change.
    ' The second assignment raises Change alone, so three events arrive in this exact order.
    loStatus.Changed = True
    loStatus.Changed = True
    Assert.Equal({Status.eStatusEvent.NotSaved, Status.eStatusEvent.Change, Status.eStatusEvent.Change}, laiEvents.ToArray())

    ' The count still being 3 at the end shows two things. Setting Changed back to False raised no
    ' event. Once Enabled is False, setting Changed to True is ignored: Changed stays False and no
    ' further event fires.
    loStatus.Changed = False
    loStatus.Enabled = False
    loStatus.Changed = True
    Assert.False(loStatus.Changed)
    Assert.Equal(3, laiEvents.Count)
  End Sub

End Class
