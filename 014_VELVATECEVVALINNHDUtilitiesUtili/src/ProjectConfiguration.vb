Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports System.Xml.XPath
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities.Configuration

''' <summary>
''' The sole accessor into the ProjectConfiguration.xml file within the Project.  This will access the xml and explicitly return values from within it.  Care should be taken with regard to the fact that xml structures are NOT DUPLICATED in this Class for any reason.
''' </summary>
Public Class ProjectConfiguration

#Region "Private Variables"
    Private ReadOnly _List_ApplicationTable As New List(Of ApplicationTable)
    Private ReadOnly _pDict_CurrentSchemas As New Dictionary(Of String, String)
    Private ReadOnly _WbdSchemaTracking As New WbdSchemaTracking()
    Private ReadOnly _List_SupportedNHDSchema As New List(Of String)
#End Region

#Region "Constructors"

    Public Sub New()
        InitializeFromXml()
    End Sub

#Region "Initialization"

    ''' <summary>
    ''' Runs from the constructor. A second call appends every table and supported version again,
    ''' and fails on the current-schema names already present.
    ''' </summary>
    Public Sub InitializeFromXml()
        Dim xdoc As XmlDocument = Nothing
        Try
            ' The resource name is the assembly's simple name plus the file name; for an assembly
            ' named "Tools" this is "Tools.ConfigurationSchema.xml". A missing resource makes the
            ' StreamReader throw, which surfaces as the ApplicationException below.
            Dim sExecutingAssemblyName As String = String.Format("{0}.ConfigurationSchema.xml", Assembly.GetExecutingAssembly().FullName.Split(","c)(0))

            ' Reads embedded resource file into memory as string
            Dim sSchema As String
            Using sr As New StreamReader(Assembly.GetExecutingAssembly().GetManifestResourceStream(sExecutingAssemblyName))
                sSchema = sr.ReadToEnd()
            End Using

            ' Builds XML doc from string
            xdoc = New XmlDocument()
            xdoc.LoadXml(sSchema)

            '' find the list of supported NHD versions and put them in the XML
            Dim nodes As XmlNodeList = xdoc.GetElementsByTagName("NHDTables")
            ' Only the first NHDTables element is read. Each child is a schema version holding
            ' tables, and each table holds fields. Every child must be an element carrying the
            ' attribute, since a comment node has no attributes and fails the load.
            If ((Not (nodes) Is Nothing) AndAlso (nodes.Count > 0)) Then

                '' process the version information
                For Each xNode As XmlNode In nodes(0).ChildNodes
                    Dim sSchemaVersion As String = xNode.Attributes("version").Value
                    '' process the layer information
                    For Each xLayer As XmlNode In xNode.ChildNodes
                        Dim sTableName As String = xLayer.Attributes("Name").Value

                        '' get the list of fields for the table
                        Dim List_MetadataField As New List(Of String)
                        For Each xField As XmlNode In xLayer.ChildNodes
                            Dim sField As String = xField.Attributes("Name").Value
                            List_MetadataField.Add(sField)
                        Next

                        Dim appTable As New ApplicationTable(sSchemaVersion, sTableName, List_MetadataField)
                        List_ApplicationTable.Add(appTable)
                    Next
                Next
            End If

            '' currently this fields are not broken down besides by application table
            '' get all the metadata fields
            nodes = xdoc.GetElementsByTagName("MetadataFields")
            ' Must follow the NHDTables pass because it attaches fields to the tables built there.
            ' A table or version listed here but not there yields Nothing below, and the whole
            ' load fails.
            If ((Not (nodes) Is Nothing) AndAlso (nodes.Count > 0)) Then
                For Each xVersion As XmlNode In nodes(0).ChildNodes
                    Dim sSchemaVersion As String = xVersion.Attributes("version").Value

                    '' process the fields for the metadata
                    For Each xTable As XmlNode In xVersion.ChildNodes
                        Dim sTableName As String = xTable.Attributes("Name").Value
                        Dim List_MetadataFields As New List(Of String)
                        For Each xField As XmlNode In xTable.ChildNodes
                            Dim sField As String = xField.Attributes("Name").Value
                            List_MetadataFields.Add(sField)
                        Next

                        '' Lookup the application table, then add the metadata fields
                        Dim pAppTableInstance As ApplicationTable = List_ApplicationTable.FirstOrDefault(Function(x) (x.Name.Equals(sTableName, StringComparison.OrdinalIgnoreCase) AndAlso x.SchemaVersion.Equals(sSchemaVersion)))
                        pAppTableInstance.List_MetadataFields.AddRange(List_MetadataFields)
                    Next
                Next
            End If


            '' find the current schema information
            nodes = xdoc.GetElementsByTagName("CurrentSchemas")
            If ((Not (nodes) Is Nothing) AndAlso (nodes.Count > 0)) Then
                For Each xNode As XmlNode In nodes(0).ChildNodes
                    Dim sApplication As String = xNode.Attributes("Name").Value
                    Dim sVersion As String = xNode.Attributes("Version").Value
                    ' Attribute names here are "Name" and "Version", differing in case from the
                    ' other sections, and XML attribute names are case-sensitive. A repeated
                    ' application name makes Add throw.
                    _pDict_CurrentSchemas.Add(sApplication, sVersion)
                Next
            End If

            '' get the supported NHD schemas
            nodes = xdoc.GetElementsByTagName("SupportedNHDSchemas")
            If ((Not (nodes) Is Nothing) AndAlso (nodes.Count > 0)) Then
                For Each xNode As XmlNode In nodes(0).ChildNodes
                    Dim sVersion As String = xNode.Attributes("version").Value
                    _List_SupportedNHDSchema.Add(sVersion)
                Next
            End If


        Catch ex As Exception
            ' Any malformed or missing entry aborts the whole load, so construction fails rather
            ' than returning a partial configuration.
            Throw New ApplicationException("Unable to obtain values from the Configuration file.", ex)
        Finally
            COMHelper.DisposeObject(xdoc)
        End Try
    End Sub

#End Region

#End Region

#Region "Properties"


    Private ReadOnly Property List_ApplicationTable As List(Of ApplicationTable)
        Get
            Return _List_ApplicationTable
        End Get
    End Property

    <Obsolete("currently unused")> _
    Public ReadOnly Property CurrentSchema_Nhd As String
        Get
            Return If(_pDict_CurrentSchemas Is Nothing OrElse Not _pDict_CurrentSchemas.ContainsKey("NHD"), String.Empty, _pDict_CurrentSchemas("NHD"))
        End Get
    End Property

    Public ReadOnly Property WbdSchemaTracking As WbdSchemaTracking
        Get
            Return _WbdSchemaTracking
        End Get
    End Property

    ''' <summary>
    ''' Gets the list of supported NHD versions in string format
    ''' </summary>
    ''' <value>list of string values</value>
    Public ReadOnly Property List_SupportedNHDSchema As List(Of String)
        Get
            ' Returns the live list, so changes made by callers affect this instance.
            Return _List_SupportedNHDSchema
        End Get
    End Property

    ''' <summary>
    ''' Gets the list of supported NHD versions
    ''' </summary>
    ''' <value>list of version values</value>
    Public ReadOnly Property List_SupportedNHDSchemaVersion As List(Of Version)
        Get
            ' Each string must be a dotted version with at least major and minor parts, or Version
            ' throws. Compared as Version, "2.10" ranks above "2.9", unlike string order. A new
            ' list is built on every call.
            Return (From x In List_SupportedNHDSchema Select New Version(x)).ToList()
        End Get
    End Property

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Returns Nothing when no table matches. Uses the same matching rule as the metadata lookup:
    ''' name ignoring case, version exact.
    ''' </summary>
    Public Function GetApplicationTable(sTableName As String, sSchemaVersion As String) As ApplicationTable
        Return List_ApplicationTable.FirstOrDefault(Function(x) (x.Name.Equals(sTableName, StringComparison.OrdinalIgnoreCase) AndAlso x.SchemaVersion.Equals(sSchemaVersion)))
    End Function

#End Region

End Class
