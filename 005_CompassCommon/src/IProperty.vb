Imports System.Xml

#Region " IProperty "

''' <summary>
''' Secondary interface to be used by COMPASS objects.
''' </summary>
Public MustInherit Class IProperty

#Region " Shared "

#Region " Read-only Properties "

#Region " IONumberFormat "

  ''' <summary>
  ''' Number format for reading and writing values in the XML. It always uses a period for
  ''' decimals and a comma for grouping, whatever the user's culture, so a saved file parses the
  ''' same on any machine.
  ''' </summary>
  Protected Shared ReadOnly Property IONumberFormat() _
    As Globalization.NumberFormatInfo
    Get
      ' Created on first use and shared by every property. Changing it would alter file input
      ' and output for all of them.
      If moIONumberFormat Is Nothing Then
        moIONumberFormat = New Globalization. _
          CultureInfo(Globalization.CultureInfo.CurrentCulture.LCID). _
            NumberFormat

        ' Without this, a culture with a comma decimal separator would write 2.5 as "2,5".
        moIONumberFormat.NumberDecimalSeparator = "."
        moIONumberFormat.NumberGroupSeparator = ","

      End If

      Return moIONumberFormat

    End Get

  End Property

#End Region

#End Region

#Region " Fields "

  Private Shared moIONumberFormat As Globalization.NumberFormatInfo

#End Region
#End Region

#Region " Attributes "

  ''' <summary>
  ''' ID of the property.
  ''' </summary>
  Protected miID As Integer

  ''' <summary>
  ''' Data type of the property.
  ''' </summary>
  Protected miDataType As TypeCode

  ''' <summary>
  ''' Name of the property.
  ''' </summary>
  Protected msName As String

  ''' <summary>
  ''' Array flag of the property.
  ''' </summary>
  Protected mbIsArray As Boolean

  ''' <summary>
  ''' Flag that denotes whether or not this property has units.
  ''' </summary>
  Protected mbHasUnits As Boolean

  ''' <summary>
  ''' ID of the definition this property uses.
  ''' </summary>
  Protected miDefinitionID As Enumerations.eDefinitions

  ''' <summary>
  ''' Flag that denotes whether or not the property is meant for developer use only
  ''' and is not to be seen by the user.
  ''' </summary>
  Protected mbDeveloper As Boolean

  ''' <summary>
  ''' Flag that denotes whether or not this property has a range.
  ''' </summary>
  Protected mbHasRange As Boolean

  ''' <summary>
  ''' Index into the string table for this property's localized name.
  ''' </summary>
  Protected miStringID As Integer

  ''' <summary>
  ''' Number format used to display the value.
  ''' </summary>
  Protected moDisplayNumberFormat As Globalization.NumberFormatInfo

#End Region

#Region " Constructors "

  ''' <summary>
  ''' Each instance gets its own writable copy of the current culture's number format. Display
  ''' settings such as decimal digits and grouping can then change per property without touching
  ''' the culture or other properties.
  ''' </summary>
  Public Sub New()
    moDisplayNumberFormat = New Globalization. _
      CultureInfo(Globalization.CultureInfo.CurrentCulture.LCID). _
        NumberFormat

  End Sub

#End Region

#Region " Read-only Properties "

#Region " DataType "

  Friend ReadOnly Property DataType() As TypeCode
    Get
      Return miDataType

    End Get

  End Property

#End Region

#Region " HasUnits "

  Public ReadOnly Property HasUnits() As Boolean
    Get
      Return mbHasUnits

    End Get

  End Property

#End Region

#Region " IsArray "

  Friend ReadOnly Property IsArray() As Boolean
    Get
      Return mbIsArray

    End Get

  End Property

#End Region

#Region " Name "

  Public ReadOnly Property Name() As String
    Get
      ' A positive string ID takes the localized name from the string table. Zero, the default
      ' when @StringID is empty, falls back to the name read from the XML.
      If miStringID > 0 Then
        Return Definitions.StringTable(miStringID)

      Else
        Return msName

      End If

    End Get

  End Property

#End Region

#Region " Property "

  Friend ReadOnly Property [ID]() As Integer
    Get
      Return miID

    End Get

  End Property

#End Region

#End Region

#Region " Methods "

  ''' <summary>
  ''' Writes the value into the Property element with this ID under the given parent. That element
  ''' and its Value child must already exist.
  ''' </summary>
  Friend MustOverride Sub Save(ByVal aoParentNode As XmlNode)

#End Region

End Class

#End Region

#Region " IPropertyUnits "

''' <summary>
''' Secondary interface to be used by COMPASS properties
''' which have a unit.
''' </summary>
Public MustInherit Class IPropertyUnits
  Inherits IProperty

#Region " Fields "

  ''' <summary>
  ''' Default unit is the unit that the property is initialized to.
  ''' </summary>
  Protected moDefaultUnit As LORDATIX.Units.Unit

  ''' <summary>
  ''' Default unit is the unit that the property is initialized to.
  ''' </summary>
  Protected moDefaultUSCSUnit As LORDATIX.Units.Unit

  ''' <summary>
  ''' Default unit is the unit that the property is initialized to.
  ''' </summary>
  Protected moDefaultMetricUnit As LORDATIX.Units.Unit

  ''' <summary>
  ''' Unit used for the numeric range passed in in US Customary units.
  ''' </summary>
  Protected moRangeUnit As LORDATIX.Units.Unit

  ''' <summary>
  ''' Current Unit of this property.
  ''' </summary>
  Protected moUnit As LORDATIX.Units.Unit

  ''' <summary>
  ''' List of units that this property can be converted to.
  ''' </summary>
  Protected moUnitList() As LORDATIX.Units.Unit

#End Region

#Region " Constructors "

  Public Sub New()
  End Sub

#End Region

#Region " Read-only Properties "

#Region " DefaultUnit "

  Public ReadOnly Property DefaultUnit() As LORDATIX.Units.Unit
    Get
      Return moDefaultUnit

    End Get

  End Property

#End Region

#Region " DefaultMetricUnit "

  Public ReadOnly Property DefaultMetricUnit() As LORDATIX.Units.Unit
    Get
      Return moDefaultMetricUnit

    End Get

  End Property

#End Region

#Region " DefaultUSCSUnit "

  Public ReadOnly Property DefaultUSCSUnit() As LORDATIX.Units.Unit
    Get
      Return moDefaultUSCSUnit

    End Get

  End Property

#End Region

#Region " RangeUnit "

  Public ReadOnly Property RangeUnit() As LORDATIX.Units.Unit
    Get
      Return moRangeUnit

    End Get

  End Property

#End Region

#Region " Unit "

  Public ReadOnly Property Unit() As LORDATIX.Units.Unit
    Get
      Return moUnit

    End Get

  End Property

#End Region

#Region " UnitList "

  Public ReadOnly Property UnitList() As LORDATIX.Units.Unit()
    Get
      Return moUnitList

    End Get

  End Property

#End Region

#End Region

#Region " Write-only Properties "

#Region " DigitGrouping "

  ''' <summary>
  ''' True restores the current culture's group separator and False removes grouping. In en-US,
  ''' 12345 shows as "12,345" or "12345". Only the display format changes, never the shared file
  ''' format.
  ''' </summary>
  Public WriteOnly Property DigitGrouping() As Boolean
    Set(ByVal Value As Boolean)
      If Value Then
        moDisplayNumberFormat.NumberGroupSeparator = _
          Globalization.CultureInfo.CurrentCulture.NumberFormat. _
            NumberGroupSeparator

      Else
        moDisplayNumberFormat.NumberGroupSeparator = ""

      End If

    End Set

  End Property

#End Region

#End Region

End Class

#End Region
