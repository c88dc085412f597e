' Provides an ArcMap extension that takes its name from clsApp, stores the extension state ArcMap
' assigns, and places this tool's menu under an NHD menu on a command bar. Startup keeps the
' application and its document; because the document field is declared WithEvents, each new or
' opened document then runs a handler that calls MainMenu. MainMenu finds or creates the NHD menu
' and appends the menu component whose ProgID is the app name followed by ".clsMenu". ReturnStates
' holds the status codes that other classes here, such as clsErrorQueue, return and compare
' against.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Editor
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports System.Runtime.InteropServices 'NEEDED for the ProgId attribute


<System.Runtime.InteropServices.ProgId("clsExtension_NET.clsExtension")> _
Public Class clsExtension
    Implements ESRI.ArcGIS.esriSystem.IExtension
    Implements ESRI.ArcGIS.esriSystem.IExtensionConfig

    ''' <summary>
    ''' Status codes shared across classes; retsuccess is 1, which is why some callers compare
    ''' OpenDB results directly with the literal 1.
    ''' </summary>
    Public Enum ReturnStates
        retfailure = 0
        retsuccess = 1
        retAlreadyOpen = 2
        retAlreadyExists = 3
    End Enum

    ' Object globals
    Private WithEvents m_pDoc As MxDocument
    Public NHDAppState As clsGlobalAppState
    Private nhdApp As clsApp
    'State Globals
    Private m_extState As ESRI.ArcGIS.esriSystem.esriExtensionState
    Private m_pApp As IApplication

    Private ReadOnly Property IExtensionConfig_ProductName() As String Implements IExtensionConfig.ProductName
        '==========================================================

        Get
            IExtensionConfig_ProductName = "NHD Subset by Polygons"
        End Get
        '-----------------------------------------------------------
    End Property

    Private ReadOnly Property IExtensionConfig_Description() As String Implements IExtensionConfig.Description
        '===============================================================
        Get
            IExtensionConfig_Description = "Subselect NHD personal geodatabase file"
        End Get
        '-----------------------------------------------------------
    End Property

    ''' <summary>
    ''' The name comes from clsApp, which is created here on first use if Startup has not run yet.
    ''' </summary>
    Private ReadOnly Property IExtension_Name() As String Implements IExtension.Name
        '=======================================================================

        Get
            Try
                If nhdApp Is Nothing Then
                    nhdApp = New clsApp
                End If
                IExtension_Name = nhdApp.getAppName
            Catch ex As System.Exception
                Throw ex
            End Try
        End Get
        '----------------------------------
    End Property

    ''' <summary>
    ''' ArcMap sets and reads this value; the class only stores it and does not act on it.
    ''' </summary>
    Private Property IExtensionConfig_State() As ESRI.ArcGIS.esriSystem.esriExtensionState Implements IExtensionConfig.State
        '=====================================================================
        'GET THE STATE OF THE EXTENSION
        '-----------------------------------------------------------------------
        Get
            IExtensionConfig_State = m_extState
        End Get

        'SET THE STATE OF THE EXTENSION
        Set(ByVal value As ESRI.ArcGIS.esriSystem.esriExtensionState)
            '----------------------------------------------------------------------
            m_extState = value
        End Set
    End Property

    Private Sub IExtension_Startup(ByRef initializationData As Object) Implements IExtension.Startup
        '===================================================================

        Try
            nhdApp = New clsApp
            ' initializationData is the hosting IApplication; assigning m_pDoc hooks its document
            ' events, and the menu is added only when those events fire, not here.
            m_pApp = initializationData
            m_pDoc = m_pApp.Document
        Catch ex As System.Exception
            Throw ex
        End Try
        '------------------------------------------------------------
    End Sub

    Private Sub IExtension_Shutdown() Implements IExtension.Shutdown
        '====================================================================
        nhdApp = Nothing
        ' Drops references to the app helper and the shared app state when ArcMap shuts the
        ' extension down.
        NHDAppState = Nothing
        '------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Both new-document and open-document events add the menu in the same way.
    ''' </summary>
    Private Function m_pDoc_NewDocument() As Boolean Handles m_pDoc.NewDocument
        '================================================
        MainMenu("clsMenu")
        '------------------------------------------------
    End Function

    Private Function m_pDoc_OpenDocument() As Boolean Handles m_pDoc.OpenDocument
        '=========================================================
        MainMenu("clsMenu")
        '---------------------------------------------------------
    End Function

    ''' <summary>
    ''' Looks up a command bar by a fixed UID, reuses or creates a menu captioned NHD on it, then
    ''' appends the COM menu whose ProgID is the app name, a dot and strMenuClass.
    ''' </summary>
    Private Sub MainMenu(ByRef strMenuClass As String)
        '========================================
        'Purpose: Adds an item to the main menu
        'Inputs: strMenuClass - this is the class name of the menu item.
        '       For example, editing is called clsEdit
        'Outputs: none
        '----------------------------------------
        Dim pUID As ESRI.ArcGIS.esriSystem.UID
        Dim pCommandBars As ESRI.ArcGIS.Framework.ICommandBars
        Dim pNHDBar As ESRI.ArcGIS.Framework.ICommandBar
        Dim pNewBar As ESRI.ArcGIS.Framework.ICommandBar
        Dim bNHDFound As Boolean
        Dim i As Short

        Try
            pUID = New UID
            pCommandBars = m_pDoc.CommandBars
            pUID.Value = "{1E739F59-E45F-11D1-9496-080009EEBECB}"

            'Find MenuBar 
            pNHDBar = pCommandBars.Find(pUID)

            'Assume that the 'NHD' menu has not been added yet
            bNHDFound = False

            ' Exit For leaves i at the matching index, which the Else branch below reuses to fetch
            ' that menu.
            For i = 0 To pNHDBar.Count - 1
                If pNHDBar.Item(i).Caption = "NHD" Then
                    bNHDFound = True
                    Exit For
                End If
            Next

            ' The new NHD menu is created at position Count, after every existing item on the bar.
            If Not bNHDFound Then
                'Add the NHD menu to the IApplication's Menu bar
                pNewBar = pNHDBar.CreateMenu("NHD", pNHDBar.Count)
            Else
                pNewBar = pNHDBar.Item(i)
            End If

            'Add the extension's MenuDef COM component and replace UID value
            pUID.Value = nhdApp.getAppName & "." & strMenuClass
            ' With strMenuClass "clsMenu", the UID now holds the app name followed by ".clsMenu",
            ' and that component is added at the end of the NHD menu.
            pNewBar.Add(pUID, pNewBar.Count)

            pNewBar = Nothing
            pNHDBar = Nothing

        Catch ex As System.Exception
            Throw ex
        End Try
        '------------------------------------------
    End Sub

End Class
