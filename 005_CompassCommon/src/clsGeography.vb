Option Strict On
Option Explicit On

Imports LORDATIX.Arrays
Imports System.Runtime.InteropServices
Imports System.Collections.Specialized
Imports System.Data.OleDb
Imports System.Reflection
Imports C1.C1Zip
Imports System.IO

#Region " Weather Station Collection"

#Region " Weather Stations"

Public NotInheritable Class WeatherStations
    Inherits NameObjectCollectionBase

#Region " Class Level Declarations "

    Private moXMLBlank As Xml.XmlDocument

#End Region

#Region " Code "

#Region " Constructors "

    ''' <summary>
    ''' Loads the template every new station is built from. Add reads moXMLBlank, so it only
    ''' works on a collection made with this constructor; the node-list constructor leaves it
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        'used when creating a blank project

        'load the XML/Schema that defines the blank project'
        If (moXMLBlank Is Nothing) Then
            moXMLBlank = New Xml.XmlDocument
            ' GetManifestResourceStream returns Nothing when no resource has exactly this
            ' name, and Load would then throw.
            Dim oStream As IO.Stream = _
                [Assembly].GetExecutingAssembly.GetManifestResourceStream("Compass.Common.Blank.xml")
            moXMLBlank.Load(oStream)
            oStream.Close()
        End If
    End Sub

    Public Sub New(ByVal aoNodeList As Xml.XmlNodeList)
        'used when loading a project
        For Each oNode As Xml.XmlNode In aoNodeList
            ' Each node must carry a Key attribute; its text becomes the collection key.
            MyBase.BaseAdd(oNode.SelectSingleNode("@Key").InnerText, New WeatherStation(oNode))
        Next oNode
    End Sub

#End Region

#Region " Public Properties "

    Default Public ReadOnly Property Item(ByVal asKey As String) As WeatherStation
        Get
            ' Summary:
            '     Gets the entry with the specified key from the collection.
            ' Parameters:
            '   key:
            '     The System.String key of the entry to locate. The key can be a null reference
            '     (Nothing in Visual Basic).
            ' Returns:
            '     An System.Object that contains the specified System.Collections.Specialized.NameObjectCollectionBase
            '     entry. If the key is found, but no value was set for this key, the method
            '     returns a null reference (Nothing in Visual Basic). If the key is not found,
            '     the method returns a null reference, and you cannot distinguish between an
            '     instance that exists in the collection and whose value is a null reference and
            '     an instance that does not exist in the collection.
            Return DirectCast(MyBase.BaseGet(asKey), WeatherStation)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal aiIndex As Integer) As WeatherStation
        Get
            ' Summary:
            '     Gets the entry at the specified index of the collection.
            ' Parameters:
            '   index:
            '     The zero-based index of the entry to locate in the collection.
            ' Returns:
            '     An System.Object that contains the specified System.Collections.Specialized.NameObjectCollectionBase
            '     entry.
            Return DirectCast(MyBase.BaseGet(aiIndex), WeatherStation)
        End Get
    End Property

    Public ReadOnly Property Items() As ICollection
        Get
            Return (MyBase.BaseGetAllValues())
        End Get
    End Property

    ''' <summary>
    ''' Stations come back in collection order, and an empty array comes back when none is
    ''' selected.
    ''' </summary>
    Public ReadOnly Property SelectedItems() As WeatherStation()
        Get
            Dim oStations As New ArrayList
            For Each oStation As WeatherStation In MyBase.BaseGetAllValues()
                If oStation.Selected.GetValue() Then
                    oStations.Add(oStation)
                End If
            Next oStation
            Return DirectCast(oStations.ToArray(GetType(WeatherStation)), WeatherStation())
        End Get
    End Property

#End Region

#Region " Public Methods"

    ''' <summary>
    ''' Every station added here is built from the same template node. A duplicate key is
    ''' accepted by NameObjectCollectionBase, but Item then returns the first entry with that
    ''' key.
    ''' </summary>
    Public Function Add(ByVal asKey As String) As WeatherStation
        Dim loNode As Xml.XmlNode = moXMLBlank.SelectSingleNode("Blank/WeatherStation")
        MyBase.BaseAdd(asKey, New WeatherStation(loNode))
        Return Me.Item(asKey)
    End Function

    Public Sub SetUnitSystem(ByVal abMetric As Boolean)
        For Each oStation As WeatherStation In MyBase.BaseGetAllValues()
            oStation.SetUnitSystem(abMetric)
        Next oStation
    End Sub

#End Region

#End Region

End Class

#End Region

#Region " Weather Station"

Public NotInheritable Class WeatherStation

#Region " Private Declarations "

    ''' <summary>
    ''' Each value is the lookup passed to Properties.Item, so renumbering changes which stored
    ''' property every accessor returns.
    ''' </summary>
    Private Enum eProperty As Integer
        ID = 1
        City
        Weight
        ThornwaiteIndex
        State
        Selected
        AirTemperature
        WindSpeed
        Humidity
        CloudCover
        DailyHighTemperature
        DailyLowTemperature
        DailyAverageWindSpeed
        DailyAverageHumidity
    End Enum

#End Region

#Region " Class Level Declarations "

    Private msKey As String
    Private mbLoaded As Boolean
    Private moProperties As Properties
    Private moLocation As Location

#End Region

#Region " Code "

#Region "Friend Properties"

    Friend Property Loaded() As Boolean
        Get
            Return Me.mbLoaded
        End Get
        Set(ByVal Value As Boolean)
            Me.mbLoaded = Value
        End Set
    End Property

#End Region

#Region "Public properties"

    Public Property Key() As String
        Get
            Return msKey
        End Get
        Set(ByVal Value As String)
            msKey = Value
        End Set
    End Property
    'ReadOnly because we want users to access
    '   properties through the Item property
    Public ReadOnly Property Location() As Location
        Get
            Return moLocation
        End Get
    End Property

#End Region

#Region " Default Property "

    Private ReadOnly Property Item(ByVal aiID As eProperty) As IProperty
        Get
            Return moProperties.Item(aiID)
        End Get
    End Property

#End Region

#Region " Generic Properties"

    Public ReadOnly Property ID() As TGInt32
        Get
            Return DirectCast(Me.Item(eProperty.ID), TGInt32)
        End Get
    End Property

    Public ReadOnly Property City() As TGString
        Get
            Return DirectCast(Me.Item(eProperty.City), TGString)
        End Get
    End Property

    Public ReadOnly Property Weight() As TGSingle
        Get
            Return DirectCast(Me.Item(eProperty.Weight), TGSingle)
        End Get
    End Property

    Public ReadOnly Property ThornwaiteIndex() As TGInt32
        Get
            Return DirectCast(Me.Item(eProperty.ThornwaiteIndex), TGInt32)
        End Get
    End Property

    Public ReadOnly Property State() As TGString
        Get
            Return DirectCast(Me.Item(eProperty.State), TGString)
        End Get
    End Property

    Public ReadOnly Property Selected() As TGBoolean
        Get
            Return DirectCast(Me.Item(eProperty.Selected), TGBoolean)
        End Get
    End Property

#End Region

#Region " Data Properties "

    Public ReadOnly Property AirTemperature() As TGSingleArray
        Get
            Return DirectCast(Me.Item(eProperty.AirTemperature), TGSingleArray)
        End Get
    End Property

    Public ReadOnly Property WindSpeed() As TGSingleArray
        Get
            Return DirectCast(Me.Item(eProperty.WindSpeed), TGSingleArray)
        End Get
    End Property

    Public ReadOnly Property Humidity() As TGSingleArray
        Get
            Return DirectCast(Me.Item(eProperty.Humidity), TGSingleArray)
        End Get
    End Property

    Public ReadOnly Property CloudCover() As TGSingleArray
        Get
            Return DirectCast(Me.Item(eProperty.CloudCover), TGSingleArray)
        End Get
    End Property

    Public ReadOnly Property DailyHighTemperature() As TGSingleArray
        Get
            Return DirectCast(Me.Item(eProperty.DailyHighTemperature), TGSingleArray)
        End Get
    End Property

    Public ReadOnly Property DailyLowTemperature() As TGSingleArray
        Get
            Return DirectCast(Me.Item(eProperty.DailyLowTemperature), TGSingleArray)
        End Get
    End Property

    Public ReadOnly Property DailyAverageWindSpeed() As TGSingleArray
        Get
            Return DirectCast(Me.Item(eProperty.DailyAverageWindSpeed), TGSingleArray)
        End Get
    End Property

    Public ReadOnly Property DailyAverageHumidity() As TGSingleArray
        Get
            Return DirectCast(Me.Item(eProperty.DailyAverageHumidity), TGSingleArray)
        End Get
    End Property

#End Region

#Region " Constructor / Destructor "

    Friend Sub New(ByVal aoNode As Xml.XmlNode)

        'used when loading a project. contains all the data
        'contained in moProperties (which is hidden to the user)
        'that was missing from moLocation and other property definitions

        'each WeatherStation stores it's location instance as the
        'moLocation private variable. The public Location property exposes
        'this variable when/as needed

        moProperties = New Properties(aoNode.SelectNodes("Property"))
        moLocation = New Location(aoNode.SelectSingleNode("Location"))

    End Sub

#End Region

#Region " Public Methods"

    'used in conjuction with the Project.Save method to serialize
    'this class to XML
    Friend Sub Save(ByVal aoNode As Xml.XmlNode)
        moProperties.Save(aoNode)
        ' Location is saved into its own child node, so the station node must already contain
        ' a Location element.
        moLocation.Save(aoNode.SelectSingleNode("Location"))
    End Sub

    Public Sub SetUnitSystem(ByVal abMetric As Boolean)
        moProperties.SetUnitSystem(abMetric)
        moLocation.SetUnitSystem(abMetric)
    End Sub

#End Region

#End Region

End Class

#End Region

#Region " Location"

Public NotInheritable Class Location

#Region " Private Declarations "

    Private Enum eProperty As Integer
        Elevation = 1
    End Enum

#End Region

#Region " Class Level Declarations "

    Private moProperties As Properties
    Private moLatitude, moLongitude As Position

#End Region

#Region " Code "

#Region " Default Property "

    Private ReadOnly Property Item(ByVal aiID As eProperty) As IProperty
        Get
            Return moProperties.Item(aiID)
        End Get
    End Property

#End Region

    Public ReadOnly Property Elevation() As TGSingle
        Get
            Return DirectCast(Me.Item(eProperty.Elevation), TGSingle)
        End Get
    End Property

    Public ReadOnly Property Latitude() As Position
        Get
            Return Me.moLatitude
        End Get
    End Property

    Public ReadOnly Property Longitude() As Position
        Get
            Return Me.moLongitude
        End Get
    End Property

#Region " Constructors "

    ''' <summary>
    ''' The node needs Latitude and Longitude children; without them SelectSingleNode returns
    ''' Nothing and the Position constructor throws.
    ''' </summary>
    Friend Sub New(ByVal aoNode As Xml.XmlNode)
        moProperties = New Properties(aoNode.SelectNodes("Property"))
        moLatitude = New Position(aoNode.SelectSingleNode("Latitude"))
        moLongitude = New Position(aoNode.SelectSingleNode("Longitude"))
    End Sub

#End Region

#Region " Public Methods"

    Friend Sub Save(ByVal aoNode As Xml.XmlNode)
        moProperties.Save(aoNode)
        moLatitude.Save(aoNode.SelectSingleNode("Latitude"))
        moLongitude.Save(aoNode.SelectSingleNode("Longitude"))
    End Sub

    Friend Sub SetUnitSystem(ByVal abMetric As Boolean)
        moProperties.SetUnitSystem(abMetric)
    End Sub

#End Region

#End Region

End Class

#End Region

#Region " Position"

Public Structure Position

#Region " Private Declarations "

    Private Enum eProperty As Integer
        Degrees = 1
        Minutes
        Seconds
    End Enum

#End Region

#Region " Private Declarations "

    Private moProperties As Properties

#End Region

#Region " Code "

#Region " Public Property "

    Private ReadOnly Property Item(ByVal aiID As eProperty) As IProperty
        Get
            Return moProperties.Item(aiID)
        End Get
    End Property

#End Region

    Public ReadOnly Property Degrees() As TGInt32
        Get
            Return DirectCast(Me.Item(eProperty.Degrees), TGInt32)
        End Get
    End Property

    Public ReadOnly Property Minutes() As TGInt32
        Get
            Return DirectCast(Me.Item(eProperty.Minutes), TGInt32)
        End Get
    End Property

    Public ReadOnly Property Seconds() As TGDouble
        Get
            Return DirectCast(Me.Item(eProperty.Seconds), TGDouble)
        End Get
    End Property

#Region " Constructors"

    Friend Sub New(ByVal aoNode As Xml.XmlNode)
        moProperties = New Properties(aoNode.SelectNodes("Property"))
    End Sub

#End Region

#Region " Public Methods"

    ''' <summary>
    ''' The sign is carried by Degrees alone; when Degrees is negative, minutes and seconds are
    ''' subtracted. Example: -12 degrees 30 minutes 0 seconds gives -12.5.
    ''' </summary>
    Public Function GetValue() As Double
        If Me.Degrees.GetValue < 0 Then
            Return Me.Degrees.GetValue - Me.Minutes.GetValue / 60 - Me.Seconds.GetValue / 3600
        Else
            Return Me.Degrees.GetValue + Me.Minutes.GetValue / 60 + Me.Seconds.GetValue / 3600
        End If
    End Function

    Friend Sub Save(ByVal aoNode As Xml.XmlNode)
        moProperties.Save(aoNode)
    End Sub

    ''' <summary>
    ''' Splits a decimal value into whole degrees, whole minutes and fractional seconds, with
    ''' the sign on Degrees only. Example: -45.7625 gives Degrees -45, then 0.7625*60 = 45.75
    ''' gives Minutes 45, then 0.75*60 gives 45 seconds.
    ''' </summary>
    Public Sub SetValue(ByVal afValue As Double)
        Dim lfSecondsFraction As Double
        Dim lfPositive As Double = Math.Abs(afValue)
        Dim liWholeValue As Integer = CInt(Math.Floor(lfPositive))

        'set degrees
        If afValue < 0 Then
            Me.Degrees.SetValue(-liWholeValue)
        Else
            Me.Degrees.SetValue(liWholeValue)
        End If

        lfSecondsFraction = 60 * (lfPositive - liWholeValue)

        'set minutes
        liWholeValue = CInt(Math.Floor(lfSecondsFraction))
        Me.Minutes.SetValue(liWholeValue)

        lfSecondsFraction = 60 * (lfSecondsFraction - liWholeValue)

        'set seconds
        Me.Seconds.SetValue(lfSecondsFraction)

    End Sub

    ''' <summary>
    ''' Same conversion as GetValue, formatted with six decimals.
    ''' </summary>
    Public Overloads Function ToString(ByVal abDecimal As Boolean) As String
        If abDecimal Then
            If Me.Degrees.GetValue < 0 Then
                Return (Me.Degrees.GetValue - Me.Minutes.GetValue / 60 - Me.Seconds.GetValue / 3600).ToString("0.000000")
            Else
                Return (Me.Degrees.GetValue + Me.Minutes.GetValue / 60 + Me.Seconds.GetValue / 3600).ToString("0.000000")
            End If
        Else
            Return ""
        End If
    End Function

#End Region

#End Region

End Structure

#End Region

#Region " Geography"

''' <summary>
''' Owns the full station list and the virtual station. The project node must contain
''' VirtualStation and SelectedStations children, which the constructor reads and Save rewrites.
''' </summary>
Public NotInheritable Class Geography

#Region "Private Declarations"

    Private Enum CVType As Integer
        'standard deviation' is indicated by 1
        StandardDeviation = 1
        'coefficient of variation is indicated by 2
        CoefficientOfVariation = 2
    End Enum

    Private Structure WSList
        ''' <summary>
        ''' Each ByValArray field must hold exactly SizeConst elements when marshalled, so
        ''' Initialize has to run on every element before the native call. The three slots are
        ''' degrees, minutes and seconds.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3, ArraySubType:=UnmanagedType.R4)> _
        Public Latitude() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3, ArraySubType:=UnmanagedType.R4)> _
        Public Longitude() As Single
        Public Elevation As Single
        Public Distance As Single

        Friend Sub Initialize()
            ReDim Latitude(2)
            ReDim Longitude(2)
        End Sub
    End Structure

    ''' <summary>
    ''' Fields are marshalled in declaration order, so their order, types and array sizes must
    ''' stay in step with the native routine.
    ''' </summary>
    Private Structure WSGeneral
        Public NumStations As Integer
        Public DistanceUnits As LORDATIX.Units.eUnit
        Public ElevationUnits As LORDATIX.Units.eUnit
        Public UseCV As CVType
        Public DeviationThreshold As Single
        Public MaxSelections As Integer
        Public iNumSelected As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10, ArraySubType:=UnmanagedType.I4)> _
        Public iSelectedIndexes() As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10, ArraySubType:=UnmanagedType.R4)> _
        Public xSelectedWeights() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3, ArraySubType:=UnmanagedType.R4)> _
        Public xSelectedLatitude() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3, ArraySubType:=UnmanagedType.R4)> _
        Public xSelectedLongitude() As Single
        Public xSelectedElevation As Single
        Public xMaxElevationDiff As Single
        Public liEventPointer As Integer

        ''' <summary>
        ''' The argument is never read; it only gives the structure a constructor that fills the
        ''' defaults. MaxSelections sizes iSelectedIndexes and xSelectedWeights, so it must stay
        ''' equal to their SizeConst of 10.
        ''' </summary>
        Friend Sub New(ByVal abInitialize As Boolean)
            UseCV = CVType.StandardDeviation
            DeviationThreshold = 0.2F
            MaxSelections = 10
            DistanceUnits = LORDATIX.Units.eUnit.kilometer
            ElevationUnits = LORDATIX.Units.eUnit.foot
            ReDim iSelectedIndexes(MaxSelections - 1)
            ReDim xSelectedWeights(MaxSelections - 1)
            ReDim xSelectedLatitude(2)
            ReDim xSelectedLongitude(2)
        End Sub
    End Structure

#End Region

#Region "Class Level Declarations"

    Private msWeatherDataFile As String
    Private moStations As WeatherStations
    Private moVirtualStation As WeatherStation

#End Region

#Region "Interop. declarations"

    <DllImport("TGF_WSP.dll", EntryPoint:="wspickn", CharSet:=CharSet.Ansi, ExactSpelling:=True, _
    PreserveSig:=True, SetLastError:=True)> _
    Private Shared Function FWeatherStationPicker( _
                                ByVal iNumWeatherStations As Integer, _
                                ByRef WSGeneral As WSGeneral, _
                                <[In](), Out()> ByVal WSData() As WSList) As Integer
    End Function

#End Region

#Region " Code "

#Region " Constructor / Destructor "

    ''' <summary>
    ''' Builds the full station list from the database, then restores the virtual station and
    ''' the selected stations with their weights from the project node. Every key under
    ''' SelectedStations must exist in the list, otherwise Item returns Nothing and SetValue
    ''' throws. That includes the case where the database could not be opened and the list
    ''' stayed empty.
    ''' </summary>
    Public Sub New(ByVal aoNode As Xml.XmlNode)
        Dim loReader As OleDbDataReader
        Dim loCmd As OleDbCommand
        Dim loConnection As OleDbConnection
        Dim olEntry As Xml.XmlNode
        Dim oWS As WeatherStation
        Dim sDbPath As String

        Me.moStations = New WeatherStations

        ' set weather data path
        sDbPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\Data\WeatherStations.mdb"
        ' Both the station list and the zipped climate data are expected in a Data folder
        ' beside the executable.
        Me.msWeatherDataFile = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\Data\WeatherData.zip"

        'first load the existing list of stations
        If Globals.OpenDatabase(loConnection, sDbPath, "<database-password>") Then
            'open command to read station list
            loCmd = New OleDbCommand("qry_WeatherStations", loConnection)
            loCmd.CommandType = CommandType.StoredProcedure

            Try
                'open result set
                loReader = loCmd.ExecuteReader()
                With loReader
                    While .Read()
                        'add the weather station
                        oWS = Me.moStations.Add(.GetString(2))

                        'load the properties
                        oWS.Key = .GetString(2)                    'Key
                        oWS.City.SetValue(.GetString(1))           'City
                        ' Column 2 holds the key as text, so it must parse as an integer for
                        ' the ID.
                        oWS.ID.SetValue(CInt(.GetString(2)))       'ID
                        oWS.State.SetValue(.GetString(4))          'State
                        oWS.ThornwaiteIndex.SetValue(.GetInt32(9))
                        ' Elevation in the station list is in feet.
                        oWS.Location.Elevation.SetValue( _
                            .GetFloat(3), _
                            LORDATIX.Units.eUnit.foot)

                        'set lat/long values - note the original tables list Longitude values
                        'BEFORE Latitude, so fields 5 and 6 are longitude values,
                        'while fields 7 and 8 are latitude values (Degrees and Minutes, respectively)

                        'For now, seconds will always be set to 0.
                        With oWS.Location.Latitude
                            .Degrees.SetValue(loReader.GetInt32(7))
                            .Minutes.SetValue(loReader.GetInt32(8))
                            .Seconds.SetValue(0)
                        End With

                        'again, seconds are always zero
                        With oWS.Location.Longitude
                            .Degrees.SetValue(loReader.GetInt32(5))
                            .Minutes.SetValue(loReader.GetInt32(6))
                            .Seconds.SetValue(0)
                        End With

                    End While
                    .Close()
                End With
            Finally
                ' The reader is still Nothing if ExecuteReader threw; the connection is closed
                ' either way.
                If Not loReader Is Nothing Then
                    loReader.Close()
                End If
                loConnection.Close()
            End Try
        End If

        ' set the virtual station
        Me.moVirtualStation = New WeatherStation(aoNode.SelectSingleNode("VirtualStation"))

        'then get the selected stations and weights
        For Each olEntry In aoNode.SelectNodes("SelectedStations/Item")
            'select the station
            Me.moStations.Item(olEntry.InnerText).Selected.SetValue(True)

            'set the weight
            Me.moStations.Item(olEntry.InnerText).Weight.SetValue(CSng(olEntry.SelectSingleNode("@Weight").InnerText))

            'load the selected stations weather data
            LoadStationData(olEntry.InnerText)
        Next olEntry

    End Sub

#End Region

#Region "Public readonly properties"

    Public ReadOnly Property VirtualStation() As WeatherStation
        Get
            Return Me.moVirtualStation
        End Get
    End Property

    Public ReadOnly Property Stations() As WeatherStations
        Get
            Return Me.moStations
        End Get
    End Property

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Extracts the station's database from the zip into a temporary file, reads the hourly and
    ''' daily rows into the station and marks it Loaded. Returns False only when the database
    ''' can't be opened; read errors are thrown.
    ''' </summary>
    Private Function LoadStationData(ByVal asKey As String) As Boolean
        'This function is responsible for reading the climate data file
        'associated to a specific weather station and storing
        'it into the weather station's data properties.
        Dim loConnection As OleDbConnection
        Dim loCmd As OleDbCommand
        Dim loReader As OleDbDataReader
        Dim liDataCount As Integer
        ' GetTempFileName creates an empty file, which Extract then overwrites with the
        ' station's database.
        Dim lsClimateDataFile As String = System.IO.Path.GetTempFileName
        Dim oZip As New C1ZipFile
        ' 8784 hours is 366 days times 24, room for a leap year; the daily arrays below hold
        ' 366 days. A table with more rows throws IndexOutOfRangeException, and fewer rows
        ' leave the remaining entries at zero.
        Dim liStationTemperature(8783) As Single
        Dim liStationWind(8783) As Single
        Dim liStationHumidity(8783) As Single

        'populate the climate file to a temp directory
        oZip.Open(Me.msWeatherDataFile)

        'Extract replaces the temporary climate file with the 
        'implied stations climate database
        oZip.Entries.Extract(asKey & ".envdb", lsClimateDataFile)
        ' The zip is closed before the database is opened, and it is opened again for every
        ' station loaded.
        oZip.Close()

        If Globals.OpenDatabase(loConnection, lsClimateDataFile, "") Then
            'load hourly data
            'open command
            loCmd = New OleDbCommand("tbl_Hourly", loConnection)
            loCmd.CommandType = CommandType.TableDirect

            Try
                'open reader
                loReader = loCmd.ExecuteReader()

                'read data
                With loReader
                    While .Read()
                        ' Columns in tbl_Hourly are 1 temperature, 2 humidity, 3 wind speed;
                        ' column 0 is not read.
                        liStationTemperature(liDataCount) = .GetFloat(1)
                        ' Humidity is stored as a 16-bit integer and widened to Single here.
                        liStationHumidity(liDataCount) = .GetInt16(2)
                        liStationWind(liDataCount) = .GetFloat(3)
                        liDataCount += 1
                    End While
                    .Close()
                End With
            Catch
                If Not loReader Is Nothing Then
                    loReader.Close()
                End If
                loConnection.Close()
                System.IO.File.Delete(lsClimateDataFile)
                Throw
            Finally
                'close the reader
                If Not loReader Is Nothing Then
                    loReader.Close()
                End If
            End Try
        Else
            ' Leaves the station's arrays untouched and Loaded unset.
            System.IO.File.Delete(lsClimateDataFile)
            Exit Function
        End If

        'assign the data
        With Me.moStations.Item(asKey)
            .AirTemperature.SetValues(liStationTemperature)
            .Humidity.SetValues(liStationHumidity)
            .WindSpeed.SetValues(liStationWind)
        End With

        Dim liStationHigh(365) As Single
        Dim liStationLow(365) As Single
        Dim liStationHumditiyDaily(365) As Single
        Dim liStationWindDaily(365) As Single

        'open command
        loCmd = New OleDbCommand("tbl_Daily", loConnection)
        loCmd.CommandType = CommandType.TableDirect

        Try
            'clear the data counter, and load the daily values
            liDataCount = 0

            'open reader
            loReader = loCmd.ExecuteReader()
            With loReader
                While .Read()
                    ' Columns in tbl_Daily are 1 high, 2 low, 3 average humidity, 4 average
                    ' wind speed.
                    liStationHigh(liDataCount) = .GetFloat(1)
                    liStationLow(liDataCount) = .GetFloat(2)
                    liStationHumditiyDaily(liDataCount) = .GetInt16(3)
                    liStationWindDaily(liDataCount) = .GetFloat(4)
                    liDataCount += 1
                End While
                .Close()
            End With

        Finally
            If Not loReader Is Nothing Then
                loReader.Close()
            End If
            ' The connection stays open from the hourly read until here. It is closed before
            ' the delete so the temporary file is no longer in use.
            loConnection.Close()
            System.IO.File.Delete(lsClimateDataFile)
        End Try

        With Me.moStations.Item(asKey)
            .DailyAverageHumidity.SetValues(liStationHumditiyDaily)
            .DailyAverageWindSpeed.SetValues(liStationWindDaily)
            .DailyHighTemperature.SetValues(liStationHigh)
            .DailyLowTemperature.SetValues(liStationLow)
            .Loaded = True
        End With

        Return True

    End Function

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Rewrites SelectedStations from scratch. RemoveAll drops every old Item, then one Item
    ''' per selected station is appended in collection order, with its key as text and its
    ''' weight as an attribute. This is the shape the constructor reads back.
    ''' </summary>
    Public Function Save(ByVal aoNode As Xml.XmlNode) As Boolean
        'used to save changed to the Geography component of Enviro.
        'clear the collection
        aoNode.SelectSingleNode("SelectedStations").RemoveAll()
        Dim loAttribute As Xml.XmlAttribute
        Dim llsInsert As Xml.XmlNode

        For Each oStation As WeatherStation In Me.moStations.Items
            If oStation.Selected.GetValue() Then
                llsInsert = aoNode.OwnerDocument.CreateElement("Item")
                llsInsert.InnerText = oStation.Key
                loAttribute = aoNode.OwnerDocument.CreateAttribute("Weight")
                loAttribute.InnerText = oStation.Weight.ToString()
                llsInsert.Attributes.Append(loAttribute)
                aoNode.SelectSingleNode("SelectedStations").AppendChild(llsInsert)
            End If
        Next oStation

        'save the virtual station as well
        Me.moVirtualStation.Save(aoNode.SelectSingleNode("VirtualStation"))
        Return True
    End Function

    ''' <summary>
    ''' Sets the virtual station's position and asks the native picker for nearby stations and
    ''' weights. It then brings each station's Selected flag and weight in line with that answer
    ''' and rebuilds the virtual climate data. Returns True only when the picker returns 1.
    ''' </summary>
    Public Function SelectLocation(ByVal afLatitude As Double, ByVal afLongitude As Double) As Boolean
        'given the specified latitude and longitude, select the weather stations

        'attempt to call the weather station picker library
        Dim i, liError As Integer
        Dim loWSList() As WSList
        Dim loGeneral As New WSGeneral(True)
        'set up generic parameters for the sitepicker routine
        With loGeneral
            ' With no stations this gives an empty array and NumStations 0.
            ReDim loWSList(Me.moStations.Count - 1)
            ' SetValue splits the decimal value into degrees, minutes and seconds, which are
            ' then copied into the three-slot arrays the picker reads.
            Me.moVirtualStation.Location.Latitude.SetValue(afLatitude)           'parameter in decimal format
            Me.moVirtualStation.Location.Longitude.SetValue(afLongitude)        'parameter in decimal format
            .NumStations = Me.moStations.Count
            'some variable assignments may occur only once, and some within a loop. Assign as needed
            .xSelectedLatitude(0) = Me.moVirtualStation.Location.Latitude.Degrees.GetValue()
            .xSelectedLatitude(1) = Me.moVirtualStation.Location.Latitude.Minutes.GetValue()
            .xSelectedLatitude(2) = CSng(Me.moVirtualStation.Location.Latitude.Seconds.GetValue())
            .xSelectedLongitude(0) = Me.moVirtualStation.Location.Longitude.Degrees.GetValue()
            .xSelectedLongitude(1) = Me.moVirtualStation.Location.Longitude.Minutes.GetValue()
            .xSelectedLongitude(2) = CSng(Me.moVirtualStation.Location.Longitude.Seconds.GetValue())
        End With

        i = 0
        For Each oStation As WeatherStation In Me.moStations.Items
            ' The default element has no arrays, so Initialize must come before any slot is
            ' written.
            loWSList(i).Initialize()

            ' Elevation is sent in feet to match ElevationUnits in WSGeneral.
            loWSList(i).Elevation = oStation.Location.Elevation.GetValue(LORDATIX.Units.eUnit.foot)
            loWSList(i).Latitude(0) = oStation.Location.Latitude.Degrees.GetValue
            loWSList(i).Latitude(1) = oStation.Location.Latitude.Minutes.GetValue
            loWSList(i).Latitude(2) = CSng(oStation.Location.Latitude.Seconds.GetValue())

            loWSList(i).Longitude(0) = oStation.Location.Longitude.Degrees.GetValue
            loWSList(i).Longitude(1) = oStation.Location.Longitude.Minutes.GetValue
            loWSList(i).Longitude(2) = CSng(oStation.Location.Longitude.Seconds.GetValue())

            i += 1
        Next oStation

        'attempt to call the routine.
        Try
            ' Any exception from the native call, such as a missing DLL, is swallowed and
            ' leaves liError at 0. The method then returns False and leaves the selection
            ' alone, but the virtual station's latitude and longitude have already been
            ' changed.
            liError = FWeatherStationPicker(Me.moStations.Count, loGeneral, loWSList)
        Catch eX As Exception

        End Try

        'call the weather station picker routine
        If liError = 1 Then
            i = 1
            For Each oStation As WeatherStation In Me.moStations.Items
                ' Positions are looked up 1-based, in the same order loWSList was filled, so
                ' both loops must walk Items the same way and i starts at 1 here. Only the
                ' first iNumSelected entries are searched. A count above 10 makes IndexOf
                ' throw, because the array holds MaxSelections entries.
                Dim liIndexSearch As Integer = Array.IndexOf(loGeneral.iSelectedIndexes, i, 0, loGeneral.iNumSelected)

                'if the searching station is selected (has a selection index > 0)
                'and the search station is already marked as selected, do nothing

                'if the searching index is selected (has a selection index > 0)
                'and the search station is NOT marked as selected, mark it so

                'if the searching station is not selected (has a selection index <0),
                'and the search station is marked as selected, unmark it

                'finally, if the searching index is not selected and the search station
                'is not already marked, do nothing

                If oStation.Selected.GetValue() Then
                    'the station is already selected
                    If liIndexSearch = -1 Then
                        'but the search routine didn't pick it.
                        oStation.Selected.SetValue(False)
                    End If
                Else
                    'the search station is not yet selected, but is
                    'determined to be by the search routine
                    If liIndexSearch > -1 Then
                        oStation.Selected.SetValue(True)
                    End If
                End If

                If oStation.Selected.GetValue Then
                    'next, assign the new weight value
                    oStation.Weight.SetValue(100 * loGeneral.xSelectedWeights(liIndexSearch))
                    ' A station's data is read from the zip only the first time it is
                    ' selected. A failed load leaves Loaded False, so it is tried again on the
                    ' next pick.
                    If Not oStation.Loaded Then
                        Me.LoadStationData(oStation.Key)
                    End If
                Else
                    ' Unselected stations get weight 0, so a weight from an earlier pick never
                    ' carries over.
                    oStation.Weight.SetValue(0)
                End If

                i += 1
            Next oStation

            'finally, perform an actual estimate as well
            Me.EstimateClimate(eClimateData.All)

            'set the virtual station's projected elevation
            Me.moVirtualStation.Location.Elevation.SetValue(loGeneral.xSelectedElevation, LORDATIX.Units.eUnit.foot)

        End If
        Return (liError = 1)
    End Function

#Region "Estimation Routines"


    ''' <summary>
    ''' All recomputes all seven series. Any single choice recomputes its whole group, so hourly
    ''' and daily values of one quantity stay consistent; asking for DailyHighTemperature also
    ''' redoes hourly temperature and the daily low. A value outside these cases changes
    ''' nothing.
    ''' </summary>
    Public Sub EstimateClimate(ByVal aiData As eClimateData)
        'given the data specified, plot/update the missing climate values

        'update both the daily and hourly values based on the consolidated data below
        If aiData = eClimateData.All Then
            Me.EstimateHourlyClimate(eClimateData.AirTemperature)
            Me.EstimateHourlyClimate(eClimateData.Humidity)
            Me.EstimateHourlyClimate(eClimateData.WindSpeed)
            Me.EstimateDailyClimate(eClimateData.DailyAvgHumidity)
            Me.EstimateDailyClimate(eClimateData.DailyAvgWindSpeed)
            Me.EstimateDailyClimate(eClimateData.DailyHighTemperature)
            Me.EstimateDailyClimate(eClimateData.DailyLowTemperature)
        Else
            'This estimation scheme will require more code since this will
            'use the centroid location instead of a specific station
            Select Case aiData
                Case eClimateData.AirTemperature, eClimateData.DailyHighTemperature, eClimateData.DailyLowTemperature
                    Me.EstimateHourlyClimate(eClimateData.AirTemperature)
                    Me.EstimateDailyClimate(eClimateData.DailyHighTemperature)
                    Me.EstimateDailyClimate(eClimateData.DailyLowTemperature)
                Case eClimateData.Humidity, eClimateData.DailyAvgHumidity
                    'Load Humidity Data
                    Me.EstimateHourlyClimate(eClimateData.Humidity)
                    Me.EstimateDailyClimate(eClimateData.DailyAvgHumidity)
                Case eClimateData.WindSpeed, eClimateData.DailyAvgWindSpeed
                    'Load Wind Data
                    Me.EstimateHourlyClimate(eClimateData.WindSpeed)
                    Me.EstimateDailyClimate(eClimateData.DailyAvgWindSpeed)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' The virtual series is the weighted sum of the selected stations' series, with weights in
    ''' percent. Example: weights 60 and 40 with values 70 and 80 give 0.6*70 + 0.4*80 = 74. The
    ''' sum is not normalized, so weights that don't total 100 scale the result, and with no
    ''' station selected every day is zero.
    ''' </summary>
    Private Sub EstimateDailyClimate(ByVal aiData As eClimateData)
        'this is the data type of interest
        Dim loStations() As WeatherStation
        'this is the retrieved (multiplied) data set
        Dim liDailyData() As Single = New Single(365) {}
        'this is used to hold the graph value
        Dim liEstimatedVirtualData() As Single = New Single(365) {}
        Dim lsWeight As Single

        'estimate temperature and wind speed
        loStations = Me.moStations.SelectedItems

        For Each oStation As WeatherStation In loStations
            'get the weight value of the WS, 
            'and convert it into a decimal value
            lsWeight = 0.01F * oStation.Weight.GetValue

            'get the current weather value for to be graphed,
            'and multipy it by the weight value.
            Select Case aiData
                Case eClimateData.DailyAvgHumidity
                    liDailyData = oStation.DailyAverageHumidity.GetValues
                Case eClimateData.DailyAvgWindSpeed
                    liDailyData = oStation.DailyAverageWindSpeed.GetValues
                Case eClimateData.DailyHighTemperature
                    liDailyData = oStation.DailyHighTemperature.GetValues
                Case eClimateData.DailyLowTemperature
                    liDailyData = oStation.DailyLowTemperature.GetValues
            End Select
            'multiply the data by the weight value
            liDailyData = CType(liDailyData.Clone(), Single()) ' a copy: GetValues returns the station's own array
            MultiplyByScalar(lsWeight, liDailyData)
            'finally, estimate the new daily weather value
            AddTo(liEstimatedVirtualData, liDailyData)
        Next oStation

        'finally, save the new value and update the screen
        Select Case aiData
            Case eClimateData.DailyHighTemperature
                ' The sum is tagged as Fahrenheit, wind speed as miles per hour, and humidity
                ' is stored without a unit.
                Me.moVirtualStation.DailyHighTemperature.SetValues(liEstimatedVirtualData, LORDATIX.Units.eUnit.fahrenheit)
            Case eClimateData.DailyAvgHumidity
                Me.moVirtualStation.DailyAverageHumidity.SetValues(liEstimatedVirtualData)
            Case eClimateData.DailyLowTemperature
                Me.moVirtualStation.DailyLowTemperature.SetValues(liEstimatedVirtualData, LORDATIX.Units.eUnit.fahrenheit)
            Case eClimateData.DailyAvgWindSpeed
                Me.moVirtualStation.DailyAverageWindSpeed.SetValues(liEstimatedVirtualData, LORDATIX.Units.eUnit.milePerHour)
        End Select

    End Sub

    ''' <summary>
    ''' Same weighted sum as EstimateDailyClimate, over 8784 hourly values.
    ''' </summary>
    Private Sub EstimateHourlyClimate(ByVal aiData As eClimateData)
        'this is the data type of interest
        Dim loStations() As WeatherStation
        'this is the retrieved (multiplied) data set
        Dim liHourlyData() As Single = New Single(8783) {}
        'this is used to hold the graph value
        Dim liEstimatedVirtualData() As Single = New Single(8783) {}
        Dim lsWeight As Single

        'estimate temperature and wind speed
        loStations = Me.moStations.SelectedItems

        For Each oStation As WeatherStation In loStations
            'get the weight value of the WS, 
            'and convert it into a decimal value
            lsWeight = 0.01F * oStation.Weight.GetValue

            'get the current weather value for to be graphed,
            'and multipy it by the weight value.
            Select Case aiData
                Case eClimateData.AirTemperature
                    liHourlyData = oStation.AirTemperature.GetValues
                Case eClimateData.Humidity
                    liHourlyData = oStation.Humidity.GetValues
                Case eClimateData.WindSpeed
                    liHourlyData = oStation.WindSpeed.GetValues
            End Select

            'multiply the data by the weight value
            liHourlyData = CType(liHourlyData.Clone(), Single()) ' a copy: GetValues returns the station's own array
            MultiplyByScalar(lsWeight, liHourlyData)

            'finally, estimate the new hourly value
            AddTo(liEstimatedVirtualData, liHourlyData)
        Next oStation

        'finally, save the new value and update the screen
        Select Case aiData
            Case eClimateData.AirTemperature
                Me.moVirtualStation.AirTemperature.SetValues(liEstimatedVirtualData, LORDATIX.Units.eUnit.fahrenheit)
            Case eClimateData.Humidity
                Me.moVirtualStation.Humidity.SetValues(liEstimatedVirtualData)
            Case eClimateData.WindSpeed
                Me.moVirtualStation.WindSpeed.SetValues(liEstimatedVirtualData, LORDATIX.Units.eUnit.milePerHour)
        End Select

    End Sub

#End Region

#End Region

#End Region

End Class

#End Region

#End Region
