' Builds a list of schema entries from an XML resource embedded in the executing assembly, then
' marks the entries with the highest and lowest Version as the upper and lower bounds. FindSchema
' reads two version strings from a feature workspace and returns the entry with the highest
' Version not above the WBD version. When no entry qualifies, it falls back to the lower bound,
' upper bound or default entry, depending on where the versions fall. Construction throws
' ApplicationException if the resource cannot be read, a required attribute is missing or the list
' ends up empty.
Option Strict On
Option Explicit On

Imports System.Xml
Imports ESRI.ArcGIS.Geodatabase

Namespace Configuration
''' <summary>
''' A <see cref="List(Of WbdSchema)">list</see> of WBD schema version tracking objects.
''' </summary>
Public Class WbdSchemaTracking
   Inherits List(Of WbdSchema)

   Public Sub New()
      Call MyBase.New()

      Call Me.Initialize()
   End Sub

   Private Sub Initialize()
      Dim bDefault As Boolean
      Dim emanifest As IO.Stream = Nothing
      Dim sr As IO.StreamReader = Nothing
      Dim sXml As String
      Dim pXmlDoc As XmlDocument = Nothing
      Dim pXmlNode_WbdSchema As XmlNode
      Dim pXmlNodeList_WbdSchemas As XmlNodeList
      Dim sAssemblyName_Resource As String
      Dim sAttributeValue_DatasetName_Prefix As String
      Dim sAttributeValue_FieldName As String
      Dim sAttributeValue_Name_Prefix As String
      Dim sAttributeValue_Version As String

      Try

         ' The resource name is the assembly's simple name (the text before the first comma of
         ' FullName), a dot, and the configured resource name; for example, assembly Foo and
         ' setting Bar.xml give "Foo.Bar.xml".
         sAssemblyName_Resource = String.Format("{0}.{1}", System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(0), My.Settings.ResourceXml)
         ' GetManifestResourceStream returns Nothing for an unknown name, and the StreamReader
         ' constructor then throws; the outer Catch wraps that exception.
         emanifest = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(sAssemblyName_Resource)
         sr = New IO.StreamReader(emanifest)
         sXml = sr.ReadToEnd()
         pXmlDoc = New XmlDocument()
         Call pXmlDoc.LoadXml(sXml)

         ' Only the first matching element is read, and each of its child nodes becomes one entry,
         ' in document order.
         pXmlNodeList_WbdSchemas = pXmlDoc.GetElementsByTagName(My.Settings.XmlTag_WbdSchemas)
         If Not pXmlNodeList_WbdSchemas Is Nothing AndAlso 0 < pXmlNodeList_WbdSchemas.Count Then
            For Each pXmlNode_WbdSchema In pXmlNodeList_WbdSchemas(0).ChildNodes
               ' A missing or unparsable default attribute yields False; Boolean.TryParse accepts
               ' "true" and "false" in any letter case.
               If pXmlNode_WbdSchema.Attributes(My.Settings.XmlAttribute_default) Is Nothing OrElse Not Boolean.TryParse(pXmlNode_WbdSchema.Attributes(My.Settings.XmlAttribute_default).Value, bDefault) Then
                  bDefault = False
               End If

               ' The other four attributes are required; a missing one throws XmlException, which
               ' the outer Catch turns into ApplicationException, so construction fails.
               If pXmlNode_WbdSchema.Attributes(My.Settings.XmlAttribute_fcnameprefix) Is Nothing Then
                  Throw New XmlException(String.Format("unable to locate 'WbdSchema:{0}' tag:attribute in configuration XML", My.Settings.XmlAttribute_fcnameprefix))
               Else
                  sAttributeValue_DatasetName_Prefix = pXmlNode_WbdSchema.Attributes(My.Settings.XmlAttribute_fcnameprefix).Value
               End If

               If pXmlNode_WbdSchema.Attributes(My.Settings.XmlAttribute_nameprefix) Is Nothing Then
                  Throw New XmlException(String.Format("unable to locate 'WbdSchema:{0}' tag:attribute in configuration XML", My.Settings.XmlAttribute_nameprefix))
               Else
                  sAttributeValue_Name_Prefix = pXmlNode_WbdSchema.Attributes(My.Settings.XmlAttribute_nameprefix).Value
               End If

               If pXmlNode_WbdSchema.Attributes(My.Settings.XmlAttribute_version) Is Nothing Then
                  Throw New XmlException(String.Format("unable to locate 'WbdSchema:{0}' tag:attribute in configuration XML", My.Settings.XmlAttribute_version))
               Else
                  sAttributeValue_Version = pXmlNode_WbdSchema.Attributes(My.Settings.XmlAttribute_version).Value
               End If

               If pXmlNode_WbdSchema.Attributes(My.Settings.XmlAttribute_keyfield) Is Nothing Then
                  Throw New XmlException(String.Format("unable to locate 'WbdSchema:{0}' tag:attribute in configuration XML", My.Settings.XmlAttribute_keyfield))
               Else
                  sAttributeValue_FieldName = pXmlNode_WbdSchema.Attributes(My.Settings.XmlAttribute_keyfield).Value
               End If

               ' The version text is stored unparsed here; an entry whose text does not parse has
               ' Version Nothing and is skipped by the filter in FindSchema.
               Call Me.Add(New WbdSchema(sAttributeValue_Version, sAttributeValue_DatasetName_Prefix, sAttributeValue_Name_Prefix, sAttributeValue_FieldName, bDefault))
            Next pXmlNode_WbdSchema
         End If

         ' Bounds compare across the whole list, so they can only be set after every entry has
         ' been added.
         Call Me.SetBounds()
      Catch ex As Exception
         ' Every failure, including the XmlException from SetBounds, reaches callers as
         ' ApplicationException with the original as its inner exception.
         Throw New ApplicationException("Unable to obtain values from the Configuration file.", ex)
      Finally
         If Not sr Is Nothing Then
            sr.Dispose()
         End If
         If Not emanifest Is Nothing Then
            emanifest.Dispose()
         End If
         COMHelper.DisposeObject(pXmlDoc)
      End Try
   End Sub

   ''' <summary>
   ''' Reads the "WBDSchemaVersion" and "SchemaVersion" parameters from the workspace and hands both
   ''' strings to the overload that parses them.
   ''' </summary>
   Public Function FindSchema(ByVal pFeatureWorkspace As IFeatureWorkspace) As WbdSchema
      Dim sSchemaVersion_Nhd As String
      Dim sSchemaVersion_Wbd As String

      sSchemaVersion_Wbd = UtilityHelper.GetNhdParameter(pFeatureWorkspace, "WBDSchemaVersion", False)
      sSchemaVersion_Nhd = UtilityHelper.GetNhdParameter(pFeatureWorkspace, "SchemaVersion", False)
      Return Me.FindSchema(sSchemaVersion_Wbd, sSchemaVersion_Nhd)
   End Function

   ''' <summary>
   ''' A parse failure leaves that version as Nothing without an error, so missing or malformed
   ''' parameters flow into the fallback rules. ApplicationException, raised for a missing bound or
   ''' default entry, propagates. Any other exception returns the first Default entry, or Nothing if
   ''' there is none.
   ''' </summary>
   Private Function FindSchema(ByVal sVersion_Wbd As String, ByVal sVersion_Nhd As String) As WbdSchema
      Dim pVersion_Wbd As Version = Nothing
      Dim pVersion_Nhd As Version = Nothing

      Try
         pVersion_Wbd = New Version(sVersion_Wbd)
      Catch
         '; intentional suppression
      End Try

      Try
         pVersion_Nhd = New Version(sVersion_Nhd)
      Catch
         '; intentional suppression
      End Try

      Try
         Return Me.FindSchema(pVersion_Wbd, pVersion_Nhd)
      Catch ex As ApplicationException
         Throw
      Catch ex As Exception
         Return Me.FirstOrDefault(Function(x) x.Default)
      End Try
   End Function

   Private Function FindSchema(ByVal pVersion_Wbd As Version, ByVal pVersion_Nhd As Version) As WbdSchema
      Try
         ' The filter keeps entries whose parsed Version is at or below the WBD version, and
         ' Aggregate keeps the larger of each pair. With entries 1.0, 2.0 and 3.0 and a WBD
         ' version of 2.5, the filter keeps 1.0 and 2.0, and 2.0 is returned.
         ' Version.CompareTo(Nothing) returns 1, so a WBD version of Nothing passes no entry, and
         ' Aggregate on the empty result throws InvalidOperationException, which enters the
         ' fallback below.
         Dim pWbdSchema As WbdSchema = Me.Where(Function(Schema As WbdSchema) Not Schema.Version Is Nothing AndAlso Schema.Version.CompareTo(pVersion_Wbd) <= 0).Aggregate(Function(x As WbdSchema, y As WbdSchema) DirectCast(IIf(x.Version.CompareTo(y.Version) < 0, y, x), WbdSchema))
         If pWbdSchema Is Nothing Then
            Throw New NullReferenceException("revert to default!")
         Else
            Return pWbdSchema
         End If
      Catch ex As Exception
         ' The fallback needs a lower bound, an upper bound and a default entry, checked in that
         ' order; the first one missing raises ApplicationException carrying the exception that
         ' caused the fallback.
         Dim pWbdSchema_LowerBound As WbdSchema = Me.FirstOrDefault(Function(x) x.LowerBound)
         If pWbdSchema_LowerBound Is Nothing Then
            Throw New ApplicationException("unable to acquire lower bound WBD Schema Version from application configuration XML", ex)
         Else
            Dim pWbdSchema_UpperBound As WbdSchema = Me.FirstOrDefault(Function(x) x.UpperBound)
            If pWbdSchema_UpperBound Is Nothing Then
               Throw New ApplicationException("unable to acquire upper bound WBD Schema Version from application configuration XML", ex)
            Else
               Dim pWbdSchema_Default As WbdSchema = Me.FirstOrDefault(Function(x) x.Default)
               If pWbdSchema_Default Is Nothing Then
                  Throw New ApplicationException("unable to acquire default WBD Schema Version from application configuration XML", ex)
               Else
                  ' Tests run top to bottom. With bounds 1.0 and 3.0: WBD Nothing and NHD 0.9
                  ' gives the lower bound, WBD Nothing and NHD 3.2 gives the upper bound, and WBD
                  ' 0.5 gives the lower bound. With WBD Nothing and NHD between the bounds, the
                  ' fourth test calls CompareTo on Nothing, and the resulting
                  ' NullReferenceException reaches the string overload, which returns the first
                  ' Default entry.
                  If pVersion_Wbd Is Nothing AndAlso pVersion_Nhd Is Nothing Then
                     'bound to default of undetermined
                     Return pWbdSchema_Default
                  ElseIf pVersion_Wbd Is Nothing AndAlso pVersion_Nhd.CompareTo(pWbdSchema_LowerBound.Version) <= 0 Then
                     'NHD Schema Version was before the "beginning" of WBD track
                     Return pWbdSchema_LowerBound
                  ElseIf pVersion_Wbd Is Nothing AndAlso pWbdSchema_UpperBound.Version.CompareTo(pVersion_Nhd) <= 0 Then
                     'NHD Schema Version was after the "end" of WBD track
                     Return pWbdSchema_UpperBound
                  ElseIf pVersion_Wbd.CompareTo(pWbdSchema_LowerBound.Version) <= 0 Then
                     'WBD Schema Version was before the "beginning" of WBD track
                     Return pWbdSchema_LowerBound
                  ElseIf pWbdSchema_UpperBound.Version.CompareTo(pVersion_Wbd) <= 0 Then
                     'WBD Schema Version was after the "end" of WBD track
                     Return pWbdSchema_UpperBound
                  Else
                     'WBD Schema version found in schema version track?
                     Return pWbdSchema_Default
                  End If
               End If
            End If
         End If
      End Try
   End Function

   ''' <summary>
   ''' Runs two passes over the list: the first keeps the larger Version and marks it Upper, the
   ''' second keeps the smaller and marks it Lower. For versions 1.0, 2.0 and 2.0, the first 2.0
   ''' entry becomes upper and 1.0 becomes lower.
   ''' </summary>
   Private Sub SetBounds()
      Dim pWbdSchema As WbdSchema = Nothing

      Try
         ' A single entry is taken without comparing Versions, so it becomes both bounds even if
         ' its Version is Nothing.
         If Me.Count.Equals(1) Then
            pWbdSchema = Me(0)
         Else
            ' Ties keep x, the earlier entry. If a comparison throws, pWbdSchema stays Nothing and
            ' the XmlException below is raised.
            pWbdSchema = Me.Aggregate(Function(x As WbdSchema, y As WbdSchema) DirectCast(IIf(x.Version.CompareTo(y.Version) < 0, y, x), WbdSchema))
         End If
      Catch
         '; intentional suppression
      End Try

      ' Nothing here means the list was empty or a comparison threw; Initialize wraps the
      ' resulting XmlException.
      If Not pWbdSchema Is Nothing Then
         Call pWbdSchema.SetBound(eusgs_SchemaBound.Upper)
      Else
         Throw New XmlException("unable to identify WBD schema version upper bound from application configuration XML")
      End If

      ' Cleared so that a failed second pass cannot reuse the upper-bound entry as the lower
      ' bound.
      pWbdSchema = Nothing
      Try
         If Me.Count.Equals(1) Then
            pWbdSchema = Me(0)
         Else
            ' The branches are swapped relative to the upper pass, so the smaller Version is kept,
            ' and on a tie y, the later entry, wins.
            pWbdSchema = Me.Aggregate(Function(x As WbdSchema, y As WbdSchema) DirectCast(IIf(x.Version.CompareTo(y.Version) < 0, x, y), WbdSchema))
         End If
      Catch
         '; intentional suppression
      End Try

      If Not pWbdSchema Is Nothing Then
         Call pWbdSchema.SetBound(eusgs_SchemaBound.Lower)
      Else
         Throw New XmlException("unable to identify WBD schema version lower bound from application configuration XML")
      End If
   End Sub
End Class
End Namespace
