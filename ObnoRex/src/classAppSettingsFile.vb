' Maps an XML settings file onto nested serializable classes that follow its
' appsettings/devices/device/chart/logging/correctionfile/profiling layout, so getAppSettingsXml
' can read the whole file into one appsettings object. CreateBlankFile writes a default file with
' a single optidew device and two pipe-separated profiling lists. The Update functions load the
' file at FilePath as a DOM, change or append nodes, and save it back. Some of them also copy the
' change into the loaded settings, so FilePath must point at an existing file first. Each public
' function catches exceptions and reports failure as False or Nothing instead of throwing.
Imports System.Xml

Public Class classAppSettingsFile

    ''' <summary>
    ''' The root element must be named appsettings and have no namespace. XmlSerializer maps its
    ''' children devices and profiling by property name, and a root with any other name fails to
    ''' deserialize.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    <System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)>
    Public Class appsettings

        Private devicesField() As appsettingsDevice

        Private profilingField As appsettingsProfiling

        ''' <summary>
        ''' Reads a &lt;devices&gt; wrapper holding repeated &lt;device&gt; elements. When the
        ''' wrapper is absent the array stays Nothing, so code that searches devices has to allow
        ''' for Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("device", IsNullable:=False)>
        Public Property devices() As appsettingsDevice()
            Get
                Return Me.devicesField
            End Get
            Set(value As appsettingsDevice())
                Me.devicesField = value
            End Set
        End Property

        Public Property profiling() As appsettingsProfiling
            Get
                Return Me.profilingField
            End Get
            Set(value As appsettingsProfiling)
                Me.profilingField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One &lt;device&gt; element. The Update functions find it by its id text, compared
    ''' case-insensitively, so "OptiDew" matches "optidew".
    ''' </summary>
    <System.SerializableAttribute()>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Class appsettingsDevice

        Private idField As String

        Private chartField As appsettingsDeviceChart

        Private loggingField As appsettingsDeviceLogging

        Private correctionfileField As appsettingsDeviceCorrectionfile

        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set(value As String)
                Me.idField = value
            End Set
        End Property

        Public Property chart() As appsettingsDeviceChart
            Get
                Return Me.chartField
            End Get
            Set(value As appsettingsDeviceChart)
                Me.chartField = value
            End Set
        End Property

        Public Property logging() As appsettingsDeviceLogging
            Get
                Return Me.loggingField
            End Get
            Set(value As appsettingsDeviceLogging)
                Me.loggingField = value
            End Set
        End Property

        Public Property correctionfile() As appsettingsDeviceCorrectionfile
            Get
                Return Me.correctionfileField
            End Get
            Set(value As appsettingsDeviceCorrectionfile)
                Me.correctionfileField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' XmlSerializer parses xspanmins as Long and ymax/ymin as Double, so these elements must hold
    ''' plain invariant numbers such as "-100". The writers below produce that form.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Class appsettingsDeviceChart

        Private xspanminsField As Long

        Private ymaxField As Double

        Private yminField As Double

        ''' <summary>
        ''' Holds either the visible parameter names joined with "|" or the placeholder "%default%".
        ''' </summary>
        Private paramsvisibleField As String

        Public Property xspanmins() As Long
            Get
                Return Me.xspanminsField
            End Get
            Set(value As Long)
                Me.xspanminsField = value
            End Set
        End Property

        Public Property ymax() As Double
            Get
                Return Me.ymaxField
            End Get
            Set(value As Double)
                Me.ymaxField = value
            End Set
        End Property

        Public Property ymin() As Double
            Get
                Return Me.yminField
            End Get
            Set(value As Double)
                Me.yminField = value
            End Set
        End Property

        Public Property paramsvisible() As String
            Get
                Return Me.paramsvisibleField
            End Get
            Set(value As String)
                Me.paramsvisibleField = value
            End Set
        End Property
    End Class

    <System.SerializableAttribute()>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Class appsettingsDeviceLogging

        ''' <summary>
        ''' The default written for a new device is the placeholder "%default%".
        ''' </summary>
        Private paramstologinorderField As String

        Public Property paramstologinorder() As String
            Get
                Return Me.paramstologinorderField
            End Get
            Set(value As String)
                Me.paramstologinorderField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' use is stored as text: Boolean.ToString writes "True" or "False", and UseOptidewCorrection
    ''' compares it case-insensitively with "true".
    ''' </summary>
    <System.SerializableAttribute()>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Class appsettingsDeviceCorrectionfile

        Private useField As String

        Private locationField As String

        Public Property use() As String
            Get
                Return Me.useField
            End Get
            Set(value As String)
                Me.useField = value
            End Set
        End Property

        Public Property location() As String
            Get
                Return Me.locationField
            End Get
            Set(value As String)
                Me.locationField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Each value is one pipe-separated list that mixes numbers and text labels.
    ''' </summary>
    <System.SerializableAttribute()>
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Class appsettingsProfiling

        Private vdsField As String

        Private dg4Field As String

        Public Property vds() As String
            Get
                Return Me.vdsField
            End Get
            Set(value As String)
                Me.vdsField = value
            End Set
        End Property

        Public Property dg4() As String
            Get
                Return Me.dg4Field
            End Get
            Set(value As String)
                Me.dg4Field = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Starts empty, with devices and profiling both Nothing, until a loaded appsettings is
    ''' assigned to it.
    ''' </summary>
    Public MyAppSettings As New appsettings
    ''' <summary>
    ''' Every Update function loads and saves this path. With the initial "", Doc.Load throws and
    ''' the function returns False.
    ''' </summary>
    Public FilePath As String = ""
    ''' <summary>
    ''' XmlWriter.Create replaces any file already at Path. The Using block closes the writer, so
    ''' the file is complete before True is returned. A missing folder or denied access returns
    ''' False. Elements are written in the order chart, correctionfile, logging, matching what the
    ''' serializer classes read.
    ''' </summary>
    Public Function CreateBlankFile(ByVal Path As String) As Boolean

        Dim settings As XmlWriterSettings = New XmlWriterSettings()
        Try

            settings.Indent = True

            Using writer As XmlWriter = XmlWriter.Create(Path, settings)

                writer.WriteStartDocument()

                writer.WriteStartElement("appsettings")

                writer.WriteStartElement("devices")

                'Device(s) collection 
                writer.WriteStartElement("device")

                'optidew
                writer.WriteStartElement("id")
                writer.WriteString("optidew")
                writer.WriteEndElement() 'id

                'chart
                writer.WriteStartElement("chart")
                writer.WriteStartElement("xspanmins")
                writer.WriteString("2")
                writer.WriteEndElement()
                writer.WriteStartElement("ymax")
                writer.WriteString("100")
                writer.WriteEndElement()
                writer.WriteStartElement("ymin")
                writer.WriteString("-100")
                writer.WriteEndElement()
                writer.WriteStartElement("paramsvisible")
                writer.WriteString("%default%")
                writer.WriteEndElement() 'paramsvisible
                writer.WriteEndElement() '/chart

                'correction file
                writer.WriteStartElement("correctionfile")
                writer.WriteStartElement("location")
                writer.WriteString("")
                writer.WriteEndElement() 'location
                writer.WriteStartElement("use")
                writer.WriteString("False")
                writer.WriteEndElement() 'use
                writer.WriteEndElement() 'correctionfile

                'logging
                writer.WriteStartElement("logging")
                writer.WriteStartElement("paramstologinorder")
                writer.WriteString("%default%")
                writer.WriteEndElement()
                writer.WriteEndElement() 'logging

                writer.WriteEndElement() 'device
                writer.WriteEndElement() 'devices

                'profiling
                writer.WriteStartElement("profiling")
                'VDS
                writer.WriteStartElement("vds")
                ' The default vds list holds 14 pipe-separated entries, ending with the label
                ' Purge. The dg4 list below holds 12, from FULL DRY to MIX.
                writer.WriteString("-100|-90|-80|-70|-60|-50|-40|-30|-20|-10|0|10|20|Purge")
                writer.WriteEndElement() 'vds
                'DG4
                writer.WriteStartElement("dg4")
                writer.WriteString("FULL DRY|-70|-60|-50|-40|-30|-20|-10|0|10|20|MIX")
                writer.WriteEndElement() 'dg4
                writer.WriteEndElement() 'profiling

                writer.WriteEndElement() 'appsettings

                writer.WriteEndDocument()

            End Using 'using

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the settings held by MyUserSettings.MyAppSettings rather than this instance's
    ''' MyAppSettings. It returns True only for a device whose id is exactly "optidew" (ignoring
    ''' case), whose location is longer than 4 characters, and whose use equals "true" ignoring
    ''' case.
    ''' </summary>
    Public Function UseOptidewCorrection() As Boolean
        Try
            Dim CurDevice As classAppSettingsFile.appsettingsDevice = MyUserSettings.MyAppSettings.devices.FirstOrDefault(Function(a) a.id.ToLower = "optidew")
            If CurDevice IsNot Nothing Then
                If CurDevice.correctionfile IsNot Nothing Then
                    If CurDevice.correctionfile.location IsNot Nothing Then
                        ' Both sides of And are evaluated, which is harmless here because location
                        ' is already known not to be Nothing. For example, location "C:\c.csv" (8
                        ' characters) with use "True" gives True, while "a.cs" (4 characters)
                        ' gives False.
                        If CurDevice.correctionfile.location.Length > 4 And CurDevice.correctionfile.use IsNot Nothing Then
                            If CurDevice.correctionfile.use.ToLower = "true" Then
                                Return True
                            Else
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the whole file, then passes its root element through an XmlNodeReader to an
    ''' XmlSerializer for appsettings. A missing file, malformed XML or a layout that doesn't match
    ''' returns Nothing, so callers must check the result. MyAppSettings is not assigned here.
    ''' </summary>
    Public Function getAppSettingsXml(ByVal xmlfile As String) As appsettings

        Try

            Dim path As String
            Dim ReturnSetting As New appsettings
            Dim doc As New XmlDocument()
            doc.Load(xmlfile)

            Dim reader As New System.Xml.XmlNodeReader(doc.DocumentElement)

            Dim serializer _
            As New System.Xml.Serialization.XmlSerializer(ReturnSetting.GetType)

            Dim obj As Object = serializer.Deserialize(reader)
            Dim Settings As appsettings = DirectCast(obj, appsettings)
            path = System.IO.Path.GetDirectoryName(xmlfile)
            Return Settings
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Writes the file, then the loaded settings. GetElementsByTagName searches the whole
    ''' document, so zero or several &lt;vds&gt; elements anywhere leave the file unchanged and
    ''' return False.
    ''' </summary>
    Public Function UpdateVDSDps(ByVal Dps As String) As Boolean
        Dim Doc As XmlDocument = New XmlDocument()

        Try
            Doc.Load(FilePath)

            'find all nodes with the tag "vds"
            Dim AllNodes As XmlNodeList = Doc.GetElementsByTagName("vds")

            If AllNodes.Count = 1 Then
                AllNodes(0).InnerText = Dps
                ' The file is saved before the loaded settings are updated. If profiling is
                ' Nothing, the next line throws and the function returns False even though the
                ' file already holds Dps.
                Doc.Save(FilePath)
                ' The loaded settings follow the file, so the list is offered again this session.
                MyAppSettings.profiling.vds = Dps
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works the same way for the &lt;dg4&gt; list: there must be exactly one &lt;dg4&gt; element
    ''' anywhere in the file, otherwise nothing is saved and False is returned. For example, Dps
    ''' "FULL DRY|-60|MIX" replaces its text.
    ''' </summary>
    Public Function UpdateDg4Dps(ByVal Dps As String) As Boolean
        Dim Doc As XmlDocument = New XmlDocument()

        Try
            Doc.Load(FilePath)

            'find all nodes with the tag "dg4"
            Dim AllNodes As XmlNodeList = Doc.GetElementsByTagName("dg4")

            If AllNodes.Count = 1 Then
                AllNodes(0).InnerText = Dps
                Doc.Save(FilePath)
                MyAppSettings.profiling.dg4 = Dps
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Maps "optidew (service)" to "optidew", then edits the first &lt;device&gt; whose id contains
    ''' "optidew" but not "401". An id such as "optidew401" is skipped, and if nothing else matches,
    ''' a new device is appended using the Device id.
    ''' </summary>
    Public Function UpdateOptidewCorrectionFileSettings(ByVal Device As String, ByVal Use As Boolean, ByVal Location As String) As Boolean
        Dim newElement As XmlElement
        Dim xspanmins As XmlElement
        Dim ymax As XmlElement
        Dim ymin As XmlElement
        Dim paramsvisible As XmlElement
        Dim ChartRoot As XmlElement
        Dim LoggingRoot As XmlElement
        Dim CorrectionFileRoot As XmlElement
        Dim LoggingTag As XmlElement
        Dim CorrectionFileUseTag As XmlElement
        Dim CorrectionFileLocationTag As XmlElement

        Dim Doc As XmlDocument = New XmlDocument()

        If Device.ToLower = "optidew (service)" Then
            Device = "optidew"
        End If

        Try
            Doc.Load(FilePath)

            'find all nodes with the tag "device"
            Dim AllNodes As XmlNodeList = Doc.GetElementsByTagName("device")

            For i As Integer = 0 To AllNodes.Count - 1

                'check if existing chart device is present
                If AllNodes(i)("id").InnerText.ToLower.Contains("optidew") And Not AllNodes(i)("id").InnerText.ToLower.Contains("401") Then

                    'updating correction file settings
                    AllNodes(i)("correctionfile")("use").InnerText = Use.ToString
                    'also update the current settings (dependant on pointer copy issue
                    Dim CorrectionOptidew As classAppSettingsFile.appsettingsDevice = MyUserSettings.MyAppSettings.devices.FirstOrDefault(Function(a) a.id.ToLower = "optidew")
                    ' The loaded-settings lookup needs an id exactly equal to "optidew". If none
                    ' exists, this line throws before Doc.Save, so the file is left unchanged and
                    ' False is returned.
                    CorrectionOptidew.correctionfile.use = Use.ToString
                    ' A Nothing Location leaves the existing location unchanged in both the file
                    ' and the loaded settings.
                    If Location IsNot Nothing Then
                        AllNodes(i)("correctionfile")("location").InnerText = Location
                        'also update the current settings (dependant on pointer copy issue
                        CorrectionOptidew.correctionfile.location = Location
                    End If

                    Doc.Save(FilePath)
                    Return True
                End If
            Next

            'device not found, therefor creating settings and attaching to root
            'device node
            newElement = Doc.CreateElement("device")

            'id node
            Dim id As XmlElement = Doc.CreateElement("id")
            id.InnerText = Device
            'chart node
            ChartRoot = Doc.CreateElement("chart")
            xspanmins = Doc.CreateElement("xspanmins")
            xspanmins.InnerText = "2"
            ymax = Doc.CreateElement("ymax")
            ymax.InnerText = "100"
            ymin = Doc.CreateElement("ymin")
            ymin.InnerText = "-100"
            paramsvisible = Doc.CreateElement("paramsvisible")
            paramsvisible.InnerText = "%default%"

            'logging
            LoggingRoot = Doc.CreateElement("logging")
            LoggingTag = Doc.CreateElement("paramstologinorder")
            LoggingTag.InnerText = "%default%"

            'correctionfile:
            CorrectionFileRoot = Doc.CreateElement("correctionfile")
            CorrectionFileUseTag = Doc.CreateElement("use")
            CorrectionFileUseTag.InnerText = Use.ToString
            CorrectionFileLocationTag = Doc.CreateElement("location")
            CorrectionFileLocationTag.InnerText = Location

            'build correction file tree
            CorrectionFileRoot.AppendChild(CorrectionFileUseTag)
            CorrectionFileRoot.AppendChild(CorrectionFileLocationTag)
            ' correctionfile is appended before id, so the new device's children come out in the
            ' order correctionfile, id, chart, logging.
            newElement.AppendChild(CorrectionFileRoot)

            'build logging tree
            LoggingRoot.AppendChild(LoggingTag)

            'build chart tree
            ChartRoot.AppendChild(xspanmins)
            ChartRoot.AppendChild(ymax)
            ChartRoot.AppendChild(ymin)
            ChartRoot.AppendChild(paramsvisible)

            'build device tree
            newElement.AppendChild(id)
            newElement.AppendChild(ChartRoot)
            newElement.AppendChild(LoggingRoot)

            ' Requires a root named appsettings with a devices child; otherwise this is Nothing,
            ' the call throws and False is returned. The new device is not added to the loaded
            ' settings.
            Doc("appsettings")("devices").AppendChild(newElement)

            Doc.Save(FilePath)

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Matches a device id exactly, ignoring case, and rewrites only the four chart values of the
    ''' first match. OldOptidew matters only when a new device has to be appended.
    ''' </summary>
    Public Function UpdateChartSettings(ByVal Device As String, ByVal XspanMins As UInt32, ByVal Ymax As Double, ByVal Ymin As Double, ByVal ParamsVisible As List(Of String), Optional ByVal OldOptidew As Boolean = False) As Boolean
        Dim newElement As XmlElement
        Dim XspanMinsTag As XmlElement
        Dim YmaxTag As XmlElement
        Dim YminTag As XmlElement
        Dim ParamsVisibleTag As XmlElement
        Dim ChartRoot As XmlElement
        Dim LoggingRoot As XmlElement
        Dim CorrectionFileRoot As XmlElement
        Dim LoggingTag As XmlElement
        Dim CorrectionFileUseTag As XmlElement
        Dim CorrectionFileLocationTag As XmlElement

        Dim Doc As XmlDocument = New XmlDocument()

        If Device.ToLower = "optidew (service)" Then
            Device = "optidew"
        End If


        Try
            Doc.Load(FilePath)

            'find all nodes with the tag "device"
            Dim AllNodes As XmlNodeList = Doc.GetElementsByTagName("device")

            For i As Integer = 0 To AllNodes.Count - 1

                'check if existing chart device is present
                If AllNodes(i)("id").InnerText.ToLower = Device.ToLower Then
                    'if so, update the device's settings and save
                    AllNodes(i)("chart")("xspanmins").InnerText = XspanMins.ToString
                    ' XmlConvert writes invariant text, so 12.5 becomes "12.5" even under a
                    ' culture that uses a decimal comma, which is the form XmlSerializer reads
                    ' back.
                    AllNodes(i)("chart")("ymax").InnerText = XmlConvert.ToString(Ymax)
                    AllNodes(i)("chart")("ymin").InnerText = XmlConvert.ToString(Ymin)
                    ' A list such as {"Td","ppm"} is stored as "Td|ppm". An existing chart missing
                    ' any of these four children makes its line throw, which returns False.
                    AllNodes(i)("chart")("paramsvisible").InnerText = String.Join("|", ParamsVisible)
                    Doc.Save(FilePath)
                    Return True
                End If
            Next

            'device not found, therefor creating settings and attaching to root
            'device node
            newElement = Doc.CreateElement("device")
            'id node
            Dim id As XmlElement = Doc.CreateElement("id")
            id.InnerText = Device
            'chart node
            ChartRoot = Doc.CreateElement("chart")
            XspanMinsTag = Doc.CreateElement("xspanmins")
            ' The UInt32 is converted to text implicitly, so 2 becomes "2".
            XspanMinsTag.InnerText = XspanMins
            YmaxTag = Doc.CreateElement("ymax")
            YmaxTag.InnerText = XmlConvert.ToString(Ymax)
            YminTag = Doc.CreateElement("ymin")
            YminTag.InnerText = XmlConvert.ToString(Ymin)
            ParamsVisibleTag = Doc.CreateElement("paramsvisible")

            ' A Nothing list is stored as the same "%default%" placeholder that CreateBlankFile
            ' writes.
            If ParamsVisible IsNot Nothing Then
                ParamsVisibleTag.InnerText = String.Join("|", ParamsVisible)
            Else
                ParamsVisibleTag.InnerText = "%default%"
            End If

            'logging
            LoggingRoot = Doc.CreateElement("logging")
            LoggingTag = Doc.CreateElement("paramstologinorder")
            LoggingTag.InnerText = "%default%"

            ' Adds a correctionfile with use "False" and an empty location, placed before id in
            ' the new device.
            If OldOptidew Then
                'correctionfile:
                CorrectionFileRoot = Doc.CreateElement("correctionfile")
                CorrectionFileUseTag = Doc.CreateElement("use")
                CorrectionFileUseTag.InnerText = "False"
                CorrectionFileLocationTag = Doc.CreateElement("location")
                CorrectionFileLocationTag.InnerText = ""

                CorrectionFileRoot.AppendChild(CorrectionFileUseTag)
                CorrectionFileRoot.AppendChild(CorrectionFileLocationTag)
                newElement.AppendChild(CorrectionFileRoot)
            End If

            'build logging tree
            LoggingRoot.AppendChild(LoggingTag)


            'build chart tree
            ChartRoot.AppendChild(XspanMinsTag)
            ChartRoot.AppendChild(YmaxTag)
            ChartRoot.AppendChild(YminTag)
            ChartRoot.AppendChild(ParamsVisibleTag)

            'build device tree
            newElement.AppendChild(id)
            newElement.AppendChild(ChartRoot)
            newElement.AppendChild(LoggingRoot)

            ' Only the file changes here; the loaded settings are left as they were.
            Doc("appsettings")("devices").AppendChild(newElement)

            Doc.Save(FilePath)

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
