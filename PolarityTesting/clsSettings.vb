' Holds the polarity tester's application settings in memory and reads them back from an XML
' settings file: option flags, file and port names, the list of connected devices, and named
' header configurations of custom fields, one of which is active. loadSettings streams the file
' with an XmlReader. It sets flags from element text, builds each header configuration from its
' field elements and saves it once its seventh field arrives, and, when asked, rebuilds the device
' list and checks each connection. The active configuration is held as a reference into
' HeaderConfigList, which SwitchActiveHeaderConfig, SaveHeaderConfig and deleteHeaderConfig move
' as entries are chosen, added or removed. The indexed properties headerItems, AutoIncrement and
' HeaderExists read or edit fields of whichever configuration is active, while
' initializeCustomConfig separately writes a fixed file of fibre mapping types.
Imports System.Xml
Public Class clsSettings
    Private strFileName As String
    Private strConfigLocation As String
    Private intFilenum As Integer
    Private _devices As List(Of PolarityTesting.Device)
    Private enableStacked As Boolean
    Private SNAutoInc As Boolean
    Private Overwrite As Boolean
    Private _enforceHeaders As Boolean
    Private enableDetailReport As Boolean
    Private eBeepOnFail As Boolean
    ''' <summary>
    ''' Every header configuration known to the settings; the constructor seeds it with one entry,
    ''' SaveHeaderConfig grows it by one, and deleteHeaderConfig rebuilds it one shorter.
    ''' </summary>
    Private HeaderConfigList As HeaderConfiguration()
    ''' <summary>
    ''' The configuration the indexed header properties act on; the code compares it with list
    ''' entries by reference (Is), not by name.
    ''' </summary>
    Private _activeHeaderConfig As HeaderConfiguration
    Private _scannerPort As String
    Private _eOrganizeByConfig As Boolean

    Public Property scannerPort As String
        Get
            Return _scannerPort
        End Get
        Set(value As String)
            _scannerPort = value
        End Set
    End Property
    Friend Property BeepOnFail As Boolean
        Get
            Return eBeepOnFail
        End Get
        Set(value As Boolean)
            eBeepOnFail = value
        End Set
    End Property
    Friend Property EnforceHeader As Boolean
        Get
            Return _enforceHeaders
        End Get
        Set(value As Boolean)
            _enforceHeaders = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the array itself rather than a copy, so replacing an element through this property
    ''' changes the stored list.
    ''' </summary>
    Friend ReadOnly Property listHeaderConfigs As HeaderConfiguration()
        Get
            Return HeaderConfigList
        End Get
    End Property
    Friend Property ConfigFile As String
        Get
            Return strConfigLocation
        End Get
        Set(value As String)
            strConfigLocation = value
        End Set
    End Property
    Friend Property xFileName As String
        Get
            Return strFileName
        End Get
        Set(value As String)
            strFileName = value
        End Set
    End Property
    Friend Property xFileNum As Integer
        Get
            Return intFilenum
        End Get
        Set(value As Integer)
            intFilenum = value
        End Set
    End Property
    Friend Property OverwriteHeaders As Boolean
        Get
            Return Overwrite
        End Get
        Set(value As Boolean)
            Overwrite = value
        End Set
    End Property
    Friend Property eDetail As Boolean
        Get
            Return enableDetailReport
        End Get
        Set(value As Boolean)
            enableDetailReport = value
        End Set
    End Property
    Friend Property eOrganizeByConfig As Boolean
        Get
            Return _eOrganizeByConfig
        End Get
        Set(value As Boolean)
            _eOrganizeByConfig = value
        End Set
    End Property
    Friend Property eStacked As Boolean
        Get
            Return enableStacked
        End Get
        Set(value As Boolean)
            enableStacked = value
        End Set
    End Property
    ''' <summary>
    ''' Sums the Channels count of every device in DeviceList, so an empty list gives 0; devices of
    ''' 12 and 24 channels give 36.
    ''' </summary>
    Friend ReadOnly Property TotalChannels
        Get
            Dim total As Integer = 0
            For x = 0 To DeviceList.Count - 1
                total += DeviceList.Item(x).Channels
            Next
            Return total
        End Get
    End Property
    Private _fiberStatus As String() = {}
    ''' <summary>
    ''' PASS or FAIL for each fibre of the last test, with a slot for every channel of the
    ''' connected units.
    ''' </summary>
    Friend ReadOnly Property fiberStatus As String()
        Get
            ' The array is reallocated without Preserve whenever the channel total changes, so
            ' adding or removing a device clears every stored result; with 36 channels the slots
            ' run from 0 to 35.
            If _fiberStatus.Length <> TotalChannels Then ReDim _fiberStatus(TotalChannels - 1)
            Return _fiberStatus
        End Get
    End Property
    Public Property DeviceList As List(Of PolarityTesting.Device)
        Get
            Return _devices
        End Get
        Set(value As List(Of PolarityTesting.Device))
            _devices = value
        End Set
    End Property
    Friend Property snInc As Boolean
        Get
            Return SNAutoInc
        End Get
        Set(value As Boolean)
            SNAutoInc = value
        End Set
    End Property

    ''' <summary>
    ''' Default indexer, so settings(i) reads or renames field i of the active configuration.
    ''' </summary>
    Default Friend Property headerItems(index As Integer) As String
        Get
            Return _activeHeaderConfig(index).name
        End Get
        Set(value As String)
            ' The field is copied out, renamed and written back through the configuration's
            ' indexer, so the new name reaches the stored field even if CustomField is a value
            ' type.
            Dim field As CustomField = _activeHeaderConfig(index)
            field.name = value
            _activeHeaderConfig(index) = field
        End Set
    End Property
    Friend Property AutoIncrement(index As Integer)
        Get
            Return _activeHeaderConfig(index).autoInc
        End Get
        Set(value As Object)
            ' Rebuilds the field at index with the new auto-increment value while keeping its
            ' name, start index and end index.
            _activeHeaderConfig(index) = New CustomField(_activeHeaderConfig(index).name, value, _activeHeaderConfig(index).startIndex, _activeHeaderConfig(index).endIndex)
        End Set
    End Property
    ''' <summary>
    ''' Function to set the active settings to the settings under headerName in HeaderConfigList
    ''' </summary>
    ''' <param name="headerName">Name of the header configuration to switch to</param>
    ''' <returns>True if headerConfig changed, false otherwise</returns>
    Friend Function SwitchActiveHeaderConfig(headerName As String) As Boolean
        ' A Nothing name throws ArgumentException instead of returning False; loadSettings catches
        ' that to fall back to the first configuration.
        If Not headerName Is Nothing Then
            Dim previous As HeaderConfiguration = _activeHeaderConfig
            ' Every entry is checked, so when names repeat the last match wins; an unknown name
            ' leaves the active configuration as it was.
            For Each config In HeaderConfigList
                If config.name = headerName Then
                    _activeHeaderConfig = config
                End If
            Next
            ' The result compares references: switching to the configuration that is already
            ' active returns False, as does a name with no match.
            If previous Is _activeHeaderConfig Then
                Return False
            Else
                Return True
            End If
        Else
            Throw New ArgumentException("No header name provided to switch to")
        End If
    End Function
    ''' <summary>
    ''' Function to save a header configuration by name.
    ''' </summary>
    ''' <param name="newConfig">HeaderConfiguration object containing the new configuration</param>
    Friend Sub SaveHeaderConfig(newConfig As HeaderConfiguration)
        ' An existing name is replaced in place at every position holding it and the active
        ' configuration is not switched; a new name is appended and made active.
        If listHeaderConfigNames.Contains(newConfig.name) Then
            For index = 0 To HeaderConfigList.Length - 1
                If HeaderConfigList(index).name = newConfig.name Then
                    HeaderConfigList(index) = newConfig
                End If
            Next
        Else
            ' ReDim Preserve with the old length as upper bound grows the array by one, from 2
            ' entries to 3 for instance, leaving the new last slot for newConfig.
            ReDim Preserve HeaderConfigList(HeaderConfigList.Length)
            HeaderConfigList(HeaderConfigList.Length - 1) = newConfig
            SwitchActiveHeaderConfig(newConfig.name)
        End If
    End Sub
    Friend ReadOnly Property HeaderExists(index As Integer)
        Get
            ' A field whose name is the text -- counts as an unused header slot.
            Return _activeHeaderConfig(index).name <> "--"
        End Get
    End Property
    Friend ReadOnly Property ActiveHeaderConfig As HeaderConfiguration
        Get
            Return _activeHeaderConfig
        End Get
    End Property
    ''' <summary>
    ''' Starts with one configuration of three named fields and 0 as its second constructor
    ''' argument, and makes it active, so the list and the active reference are both set from the
    ''' start.
    ''' </summary>
    Public Sub New()
        _devices = New List(Of Device)
        ReDim HeaderConfigList(0)
        HeaderConfigList(0) = New HeaderConfiguration({"Part Number", "Serial Number", "Operator"}, 0)
        _activeHeaderConfig = HeaderConfigList(0)
    End Sub
    ''' <summary>
    ''' Function to get a list of all header configurations names
    ''' </summary>
    ''' <returns>String array of header configuration names</returns>
    Friend Function listHeaderConfigNames() As String()
        ' Names come out in list order, so names(i) matches listHeaderConfigs(i); repeated names
        ' are kept.
        Dim names(HeaderConfigList.Length - 1) As String
        For index = 0 To HeaderConfigList.Length - 1
            names(index) = HeaderConfigList(index).name
        Next
        Return names
    End Function
    ''' <summary>
    ''' With check True the device list is rebuilt from the file and each device's connection is
    ''' tested afterwards; with check False only flags, names and header configurations are
    ''' refreshed and the devices stay as they are.
    ''' </summary>
    Friend Sub loadSettings(check As Boolean)

        Dim fieldName As String
        Dim startIndex As String
        Dim endIndex As String
        Dim curdevi As Integer
        Dim curfield As Integer
        Dim headerConfig As HeaderConfiguration = Nothing
        Dim activeHeaderName As String = ""
        ' A missing settings file is created empty, with its folder, and nothing is read; check is
        ' cleared so the closing connection loop does not run.
        If Not My.Computer.FileSystem.FileExists(settingsLoc) Then
            Try
                If Not IO.Directory.Exists(customFolder) Then
                    IO.Directory.CreateDirectory(customFolder)
                End If
                IO.File.Create(settingsLoc).Dispose()
                check = False
            Catch ex As Exception
                MsgBox("Could not create settings file")
                Exit Sub
            End Try
        Else
            Try
                ' Parsing the whole file first serves only as a validity test: malformed XML,
                ' including an empty file made by an earlier call, makes the method return
                ' silently before any setting or the device list is touched.
                XDocument.Load(settingsLoc)
            Catch ex As Xml.XmlException
                Exit Sub
            End Try
            If check = True Then
                ' The device list is emptied only after the file has parsed, so a malformed file
                ' keeps the devices already loaded.
                DeviceList.Clear()
            End If
            Try
                Using reader As XmlReader = XmlReader.Create(settingsLoc)
                    ' curdevi is reset by headerconfigs and devices and counted up by headers and
                    ' device; curfield is the slot the next field element fills.
                    curdevi = -1
                    curfield = 0
                    intFilenum = 0
                    Do While reader.Read
                        If reader.IsStartElement Then
                            Select Case reader.Name
                                Case "cbOverwrite_Checked"
                                    ' Each flag's inner text is converted to Boolean implicitly,
                                    ' so it must read True or False; any other text throws, the
                                    ' outer Catch reports it, and later elements stay unread.
                                    OverwriteHeaders = reader.ReadInnerXml 'True
                                Case "cbStack_Checked"
                                    eStacked = reader.ReadInnerXml 'True
                                Case "chkEnableDetail_Checked"
                                    eDetail = reader.ReadInnerXml
                                Case "chkOrganizeByConfig_Checked"
                                    eOrganizeByConfig = reader.ReadInnerXml
                                Case "cbBeep_Checked"
                                    eBeepOnFail = reader.ReadInnerXml
                                Case "cbForce1_Checked"
                                    _enforceHeaders = reader.ReadInnerXml
                                Case "headerconfigs"
                                    ' GetAttribute gives Nothing when the attribute is absent,
                                    ' which later makes SwitchActiveHeaderConfig throw so that the
                                    ' first configuration is used instead.
                                    activeHeaderName = reader.GetAttribute("activeheader")
                                    curdevi = 0
                                Case "headers"
                                    ' Each headers element starts a new empty configuration; the
                                    ' barcodelength attribute text is passed as the constructor's
                                    ' second argument.
                                    headerConfig = New HeaderConfiguration({}, reader.GetAttribute("barcodelength"))
                                    headerConfig.name = reader.GetAttribute("name")
                                    headerConfig.configID = reader.GetAttribute("configid")
                                    headerConfig.testType = reader.GetAttribute("testtype")
                                    curdevi = curdevi + 1
                                    curfield = 0
                                Case "field"
                                    ' Attributes are read before ReadInnerXml, which moves the
                                    ' reader past the element; the inner text becomes the field's
                                    ' auto-increment value, the same slot the AutoIncrement setter
                                    ' fills.
                                    fieldName = reader.GetAttribute("name")
                                    startIndex = reader.GetAttribute("startindex")
                                    endIndex = reader.GetAttribute("endindex")
                                    headerConfig(curfield) = New CustomField(fieldName, reader.ReadInnerXml, startIndex, endIndex)
                                    curfield = curfield + 1
                                    ' A configuration is saved only once its seventh field, index
                                    ' 6, has been stored, so a headers block with fewer than seven
                                    ' fields never reaches SaveHeaderConfig.
                                    If curfield = 7 Then
                                        SaveHeaderConfig(headerConfig)
                                        ' SaveHeaderConfig switches only for a new name, so this
                                        ' call also makes a replaced configuration the active one.
                                        SwitchActiveHeaderConfig(headerConfig.name)
                                    End If
                                Case "devices"
                                    curdevi = 0
                                Case "device"
                                    If check = True Then
                                        Dim address = reader.ReadInnerXml

                                        ' The device kind follows from the address text: one
                                        ' containing COM builds a PT5 with fixed further
                                        ' arguments, one containing d008 in either case builds a
                                        ' PT1 with False, and any other builds a PT1 with True,
                                        ' both PT1 cases on 5025.
                                        If address.Contains("COM") Then
                                            DeviceList.Add(New PT5(address, 57600, "None", 8, "One"))
                                        ElseIf address.Contains("d008") Or address.Contains("D008") Then
                                            ' ReadInnerXml returns raw markup, so an ampersand in
                                            ' the address comes back as &amp; and is unescaped
                                            ' before the device is built.
                                            address = address.Replace("&amp;", "&")
                                            DeviceList.Add(New PT1(address, False, 5025))
                                        Else
                                            DeviceList.Add(New PT1(address, True, 5025))
                                        End If
                                    End If
                                    ' Counted for every device element, including when check is
                                    ' False and nothing is added.
                                    curdevi = curdevi + 1
                                Case "xFileName"
                                    strFileName = reader.ReadInnerXml
                                ' The element is recognised but its value is not read, so the
                                ' counter stays at the 0 set before the loop.
                                Case "xFileNum"
                                Case "superPwd"
                                    superPwd = reader.ReadInnerXml
                                Case "ConfigFile"
                                    strConfigLocation = reader.ReadInnerXml
                            End Select
                        End If
                    Loop
                    Try
                        ' After the whole file is read, the configuration named by activeheader
                        ' overrides the one each seventh field made active; a missing attribute
                        ' falls back to the first listed configuration, and a name matching
                        ' nothing keeps the last one saved.
                        Me.SwitchActiveHeaderConfig(activeHeaderName)
                    Catch ex As Exception
                        Me.SwitchActiveHeaderConfig(listHeaderConfigNames(0))
                    End Try
                End Using
            Catch ex As Exception

                ' Any failure while streaming, including a bad flag value, is shown to the user;
                ' settings read before the failure stay applied.
                MsgBox(ex.Message)

            End Try
        End If
        If check = True Then
            ' Walking from the last index down means a device removed during the loop would not
            ' shift the ones still to visit; SetupDefaultTypes runs once for each device whose
            ' connection check returns True.
            For curdevi = DeviceList.Count - 1 To 0 Step -1
                If DeviceList.Item(curdevi) IsNot Nothing Then
                    If frmPolarity.checkConnection(DeviceList.Item(curdevi)) Then
                        frmPolarity.SetupDefaultTypes()

                    End If

                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes a fixed mapping file to fileLocation, replacing any file already there; any exception
    ''' is turned into a message box.
    ''' </summary>
    Public Sub initializeCustomConfig(ByVal fileLocation As String)
        Dim xmlsettings As New Xml.XmlWriterSettings
        xmlsettings.Indent = True

        Try
            Using writer As Xml.XmlWriter = XmlWriter.Create(fileLocation, xmlsettings)

                ' Each type lists from-to channel pairs: TypeA maps every channel to itself, TypeB
                ' reverses the order so n goes to the channel count plus 1 minus n (in
                ' TypeB12Channel, 3 goes to 10), and TypeC swaps neighbours, 1 with 2 and 3 with
                ' 4. WriteRaw emits the text exactly as written, so Indent has no effect on it.
                writer.WriteRaw("<root>  
  <type name=""TypeA12Channel"">
    <pair>
      <from>1</from>
      <to>1</to>
    </pair>
    <pair>
      <from>2</from>
      <to>2</to>
    </pair>
    <pair>
      <from>3</from>
      <to>3</to>
    </pair>
    <pair>
      <from>4</from>
      <to>4</to>
    </pair>
    <pair>
      <from>5</from>
      <to>5</to>
    </pair>
    <pair>
      <from>6</from>
      <to>6</to>
    </pair>
    <pair>
      <from>7</from>
      <to>7</to>
    </pair>
    <pair>
      <from>8</from>
      <to>8</to>
    </pair>
    <pair>
      <from>9</from>
      <to>9</to>
    </pair>
    <pair>
      <from>10</from>
      <to>10</to>
    </pair>
    <pair>
      <from>11</from>
      <to>11</to>
    </pair>
    <pair>
      <from>12</from>
      <to>12</to>
    </pair>
  </type>
  <type name=""TypeA24Channel"">
    <pair>
      <from>1</from>
      <to>1</to>
    </pair>
    <pair>
      <from>2</from>
      <to>2</to>
    </pair>
    <pair>
      <from>3</from>
      <to>3</to>
    </pair>
    <pair>
      <from>4</from>
      <to>4</to>
    </pair>
    <pair>
      <from>5</from>
      <to>5</to>
    </pair>
    <pair>
      <from>6</from>
      <to>6</to>
    </pair>
    <pair>
      <from>7</from>
      <to>7</to>
    </pair>
    <pair>
      <from>8</from>
      <to>8</to>
    </pair>
    <pair>
      <from>9</from>
      <to>9</to>
    </pair>
    <pair>
      <from>10</from>
      <to>10</to>
    </pair>
    <pair>
      <from>11</from>
      <to>11</to>
    </pair>
    <pair>
      <from>12</from>
      <to>12</to>
    </pair>
    <pair>
      <from>13</from>
      <to>13</to>
    </pair>
    <pair>
      <from>14</from>
      <to>14</to>
    </pair>
    <pair>
      <from>15</from>
      <to>15</to>
    </pair>
    <pair>
      <from>16</from>
      <to>16</to>
    </pair>
    <pair>
      <from>17</from>
      <to>17</to>
    </pair>
    <pair>
      <from>18</from>
      <to>18</to>
    </pair>
    <pair>
      <from>19</from>
      <to>19</to>
    </pair>
    <pair>
      <from>20</from>
      <to>20</to>
    </pair>
    <pair>
      <from>21</from>
      <to>21</to>
    </pair>
    <pair>
      <from>22</from>
      <to>22</to>
    </pair>
    <pair>
      <from>23</from>
      <to>23</to>
    </pair>
    <pair>
      <from>24</from>
      <to>24</to>
    </pair>
  </type>
  <type name=""TypeB12Channel"">
    <pair>
      <from>1</from>
      <to>12</to>
    </pair>
    <pair>
      <from>2</from>
      <to>11</to>
    </pair>
    <pair>
      <from>3</from>
      <to>10</to>
    </pair>
    <pair>
      <from>4</from>
      <to>9</to>
    </pair>
    <pair>
      <from>5</from>
      <to>8</to>
    </pair>
    <pair>
      <from>6</from>
      <to>7</to>
    </pair>
    <pair>
      <from>7</from>
      <to>6</to>
    </pair>
    <pair>
      <from>8</from>
      <to>5</to>
    </pair>
    <pair>
      <from>9</from>
      <to>4</to>
    </pair>
    <pair>
      <from>10</from>
      <to>3</to>
    </pair>
    <pair>
      <from>11</from>
      <to>2</to>
    </pair>
    <pair>
      <from>12</from>
      <to>1</to>
    </pair>
  </type>
  <type name=""TypeB24Channel"">
    <pair>
      <from>1</from>
      <to>24</to>
    </pair>
    <pair>
      <from>2</from>
      <to>23</to>
    </pair>
    <pair>
      <from>3</from>
      <to>22</to>
    </pair>
    <pair>
      <from>4</from>
      <to>21</to>
    </pair>
    <pair>
      <from>5</from>
      <to>20</to>
    </pair>
    <pair>
      <from>6</from>
      <to>19</to>
    </pair>
    <pair>
      <from>7</from>
      <to>18</to>
    </pair>
    <pair>
      <from>8</from>
      <to>17</to>
    </pair>
    <pair>
      <from>9</from>
      <to>16</to>
    </pair>
    <pair>
      <from>10</from>
      <to>15</to>
    </pair>
    <pair>
      <from>11</from>
      <to>14</to>
    </pair>
    <pair>
      <from>12</from>
      <to>13</to>
    </pair>
    <pair>
      <from>13</from>
      <to>12</to>
    </pair>
    <pair>
      <from>14</from>
      <to>11</to>
    </pair>
    <pair>
      <from>15</from>
      <to>10</to>
    </pair>
    <pair>
      <from>16</from>
      <to>9</to>
    </pair>
    <pair>
      <from>17</from>
      <to>8</to>
    </pair>
    <pair>
      <from>18</from>
      <to>7</to>
    </pair>
    <pair>
      <from>19</from>
      <to>6</to>
    </pair>
    <pair>
      <from>20</from>
      <to>5</to>
    </pair>
    <pair>
      <from>21</from>
      <to>4</to>
    </pair>
    <pair>
      <from>22</from>
      <to>3</to>
    </pair>
    <pair>
      <from>23</from>
      <to>2</to>
    </pair>
    <pair>
      <from>24</from>
      <to>1</to>
    </pair>
  </type>
  <type name=""TypeC12Channel"">
    <pair>
      <from>1</from>
      <to>2</to>
    </pair>
    <pair>
      <from>2</from>
      <to>1</to>
    </pair>
    <pair>
      <from>3</from>
      <to>4</to>
    </pair>
    <pair>
      <from>4</from>
      <to>3</to>
    </pair>
    <pair>
      <from>5</from>
      <to>6</to>
    </pair>
    <pair>
      <from>6</from>
      <to>5</to>
    </pair>
    <pair>
      <from>7</from>
      <to>8</to>
    </pair>
    <pair>
      <from>8</from>
      <to>7</to>
    </pair>
    <pair>
      <from>9</from>
      <to>10</to>
    </pair>
    <pair>
      <from>10</from>
      <to>9</to>
    </pair>
    <pair>
      <from>11</from>
      <to>12</to>
    </pair>
    <pair>
      <from>12</from>
      <to>11</to>
    </pair>
  </type>
  <type name=""TypeC24Channel"">
    <pair>
      <from>1</from>
      <to>2</to>
    </pair>
    <pair>
      <from>2</from>
      <to>1</to>
    </pair>
    <pair>
      <from>3</from>
      <to>4</to>
    </pair>
    <pair>
      <from>4</from>
      <to>3</to>
    </pair>
    <pair>
      <from>5</from>
      <to>6</to>
    </pair>
    <pair>
      <from>6</from>
      <to>5</to>
    </pair>
    <pair>
      <from>7</from>
      <to>8</to>
    </pair>
    <pair>
      <from>8</from>
      <to>7</to>
    </pair>
    <pair>
      <from>9</from>
      <to>10</to>
    </pair>
    <pair>
      <from>10</from>
      <to>9</to>
    </pair>
    <pair>
      <from>11</from>
      <to>12</to>
    </pair>
    <pair>
      <from>12</from>
      <to>11</to>
    </pair>
    <pair>
      <from>13</from>
      <to>14</to>
    </pair>
    <pair>
      <from>14</from>
      <to>13</to>
    </pair>
    <pair>
      <from>15</from>
      <to>16</to>
    </pair>
    <pair>
      <from>16</from>
      <to>15</to>
    </pair>
    <pair>
      <from>17</from>
      <to>18</to>
    </pair>
    <pair>
      <from>18</from>
      <to>17</to>
    </pair>
    <pair>
      <from>19</from>
      <to>20</to>
    </pair>
    <pair>
      <from>20</from>
      <to>19</to>
    </pair>
    <pair>
      <from>21</from>
      <to>22</to>
    </pair>
    <pair>
      <from>22</from>
      <to>21</to>
    </pair>
    <pair>
      <from>23</from>
      <to>24</to>
    </pair>
    <pair>
      <from>24</from>
      <to>23</to>
    </pair>
  </type>
</root>")
            End Using
        Catch
            MsgBox("Failed to initialize custom configuration file.")
        End Try
    End Sub
    ''' <summary>
    ''' Returns False when no configuration has the name, or when only one is left: the last one
    ''' stays, so there is always an active configuration in the list.
    ''' </summary>
    Public Function deleteHeaderConfig(name As String) As Boolean
        If HeaderConfigList.Length <= 1 Then
            Return False
        Else
            Dim targetConfig As HeaderConfiguration = Nothing
            ' The last entry with the name becomes the target; removal afterwards compares by
            ' reference, so only that one entry is dropped even if names repeat.
            For Each config In HeaderConfigList
                If config.name = name Then
                    targetConfig = config
                End If
            Next
            If targetConfig Is Nothing Then
                Return False
            Else
                ' Deleting the active configuration moves the active reference first: to entry 1
                ' when the target is entry 0, otherwise to entry 0. With A, B, C and A active,
                ' deleting A makes B active; with C active, deleting C makes A active.
                If targetConfig Is ActiveHeaderConfig Then
                    If listHeaderConfigs(0) Is targetConfig AndAlso listHeaderConfigs.Length > 1 Then
                        _activeHeaderConfig = listHeaderConfigs(1)
                    Else
                        _activeHeaderConfig = listHeaderConfigs(0)
                    End If
                End If
                ' The new array is one shorter, upper bound Length - 2, so 3 entries give indices
                ' 0 and 1; index counts the entries copied so far and keeps their order.
                Dim configs As HeaderConfiguration() = New HeaderConfiguration(listHeaderConfigs.Length - 2) {}
                Dim index As Integer = 0
                For x As Integer = 0 To listHeaderConfigs.Length - 1
                    If listHeaderConfigs(x) Is targetConfig Then
                        'pass
                    Else
                        configs(index) = listHeaderConfigs(x)
                        index += 1
                    End If

                Next
                HeaderConfigList = configs
                Return True
            End If
        End If
    End Function
End Class
