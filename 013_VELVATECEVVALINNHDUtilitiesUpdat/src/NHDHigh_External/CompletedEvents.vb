' Written here in the generated client's style: the completion delegates and event arguments its
' asynchronous methods name, which the generated files leave out.
Option Strict Off
Option Explicit On

Namespace NHDHigh_External

    ''' <summary>
    ''' Handlers of this type receive the sender as Object and a GetDocumentInfoCompletedEventArgs,
    ''' whose class is declared near the end of this namespace and whose Result is a PropertySet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetDocumentInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetDocumentInfoCompletedEventArgs)

    ''' <summary>
    ''' Visual Basic's relaxed delegate conversion lets AddressOf bind this type to a method taking
    ''' (Object, EventArgs) or taking no parameters at all, but such a handler has no typed access
    ''' to the TileImageInfo result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetTileImageInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetTileImageInfoCompletedEventArgs)

    ''' <summary>
    ''' sender is typed Object, so a handler that needs the object that raised the completion must
    ''' cast it; the QueryResult itself travels in e.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryFeatureData2CompletedEventHandler(ByVal sender As Object, ByVal e As QueryFeatureData2CompletedEventArgs)

    ''' <summary>
    ''' When several methods are combined into one delegate of this type, invoking it calls them in
    ''' the order they were combined, and each receives the same e instance.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryAttachmentInfosCompletedEventHandler(ByVal sender As Object, ByVal e As QueryAttachmentInfosCompletedEventArgs)

    ''' <summary>
    ''' One method whose second parameter is AsyncCompletedEventArgs can be bound by AddressOf to
    ''' both this type and QueryAttachmentInfosCompletedEventHandler, since both args classes derive
    ''' from it; that method then sees only Error, Cancelled and UserState.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryAttachmentInfos2CompletedEventHandler(ByVal sender As Object, ByVal e As QueryAttachmentInfos2CompletedEventArgs)

    ''' <summary>
    ''' Handler shape for GetCacheControlInfo completions; the args class right below takes a
    ''' CacheControlInfo from element 0 of the reply array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetCacheControlInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetCacheControlInfoCompletedEventArgs)

    ''' <summary>
    ''' GeneratedCode marks the class as tool-produced so code analysis skips it,
    ''' DebuggerStepThrough makes stepping pass over its members, and DesignerCategory("code") keeps
    ''' Visual Studio from offering a designer view for it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCacheControlInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        ''' <summary>
        ''' Only element 0 of this array is ever read, by Result; any further elements are kept but
        ''' never used.
        ''' </summary>
        Private results() As Object
        ''' <summary>
        ''' A results array of Nothing is accepted here without complaint; the problem shows only
        ''' when Result indexes it on a call that neither failed nor was cancelled.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Visual Basic requires MyBase.New to be the first statement of a constructor, so the
            ' base values are in place before the field is set.
            MyBase.New(exception, cancelled, userState)
            ' Me. is needed because the parameter shares the field's name; a bare results =
            ' results would assign the parameter to itself and leave the field Nothing.
            Me.results = results
        End Sub
        ''' <summary>
        ''' ReadOnly: a handler can read the value but cannot replace it for handlers that run after
        ''' it on the same args instance.
        ''' </summary>
        Public ReadOnly Property Result() As CacheControlInfo
            Get
                ' When Error is set this throws before element 0 is touched, so a failed call that
                ' supplied no results array does not surface as a NullReferenceException.
                Me.RaiseExceptionIfNecessary
                ' On a successful call, a results field of Nothing makes this indexing throw
                ' NullReferenceException, and an empty array makes it throw
                ' IndexOutOfRangeException.
                Return CType(Me.results(0),CacheControlInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetDefaultLayerDrawingDescriptions completions; e.Result gives a
    ''' LayerDrawingDescription array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetDefaultLayerDrawingDescriptionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetDefaultLayerDrawingDescriptionsCompletedEventArgs)

    ''' <summary>
    ''' Each args class in this namespace is a separate type, so arguments for one operation cannot
    ''' be passed to a handler typed for another, even where the Result types agree.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDefaultLayerDrawingDescriptionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        ''' <summary>
        ''' For Result to succeed, element 0 must be a LayerDrawingDescription array or Nothing.
        ''' </summary>
        Private results() As Object
        ''' <summary>
        ''' Friend keeps construction inside this assembly; code in other assemblies cannot call New
        ''' and so cannot build an instance of this type directly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        ''' <summary>
        ''' An empty LayerDrawingDescription array and Nothing are distinct results that both pass
        ''' the cast unchanged, so a handler should test for both.
        ''' </summary>
        Public ReadOnly Property Result() As LayerDrawingDescription()
            Get
                ' Inside this base method Error is tested before Cancelled, so a call that both
                ' failed and was cancelled throws the TargetInvocationException, not the
                ' InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                ' An Object() whose items happen to be LayerDrawingDescription objects still fails
                ' this cast, because the runtime checks the array's own element type, not its
                ' contents.
                Return CType(Me.results(0),LayerDrawingDescription())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryAttachmentData completions; Result is an AttachmentData array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryAttachmentDataCompletedEventHandler(ByVal sender As Object, ByVal e As QueryAttachmentDataCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryAttachmentDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        ''' <summary>
        ''' The field is assigned once, in the constructor, and read only by Result; it is not
        ''' declared ReadOnly, yet no other member writes it.
        ''' </summary>
        Private results() As Object
        ''' <summary>
        ''' exception is Nothing for a call that succeeded; the base class exposes it as Error, and
        ''' it decides whether Result throws.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        ''' <summary>
        ''' QueryAttachmentData2CompletedEventArgs further down returns the same AttachmentData
        ''' array type; the two classes are otherwise unrelated subclasses of
        ''' AsyncCompletedEventArgs.
        ''' </summary>
        Public ReadOnly Property Result() As AttachmentData()
            Get
                ' A True cancelled argument makes this line throw InvalidOperationException even
                ' when results holds data.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),AttachmentData())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetSQLSyntaxInfo completions; the Result below is typed SQLSyntaxInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetSQLSyntaxInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetSQLSyntaxInfoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSQLSyntaxInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        ''' <summary>
        ''' userState is stored by the base class and read back as UserState, which a handler can
        ''' use to tell which of several outstanding calls this completion belongs to.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As SQLSyntaxInfo
            Get
                ' Only Result enforces the error check; Error, Cancelled and UserState can be read
                ' freely whatever the outcome.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SQLSyntaxInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for ExportScaleBar completions; the result arrives as a single ImageResult.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub ExportScaleBarCompletedEventHandler(ByVal sender As Object, ByVal e As ExportScaleBarCompletedEventArgs)

    ''' <summary>
    ''' None of these attributes changes behaviour at run time; they affect only tools and the
    ''' debugger.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ExportScaleBarCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        ''' <summary>
        ''' Typed as Object() so one shape serves every operation; the concrete type is restored
        ''' only by the cast in Result.
        ''' </summary>
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        ''' <summary>
        ''' ImageResult is also the element type of the arrays that QueryRasterValue and
        ''' QueryRasterValue2 return; here a single object is expected, so an ImageResult array in
        ''' element 0 throws InvalidCastException.
        ''' </summary>
        Public ReadOnly Property Result() As ImageResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ImageResult)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetVirtualCacheDirectory completions; Result is a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetVirtualCacheDirectoryCompletedEventHandler(ByVal sender As Object, ByVal e As GetVirtualCacheDirectoryCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetVirtualCacheDirectoryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' CType from Object to String runs the Visual Basic string conversion instead of a
                ' plain cast: a boxed 7 becomes "7", and Nothing stays Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryRowCount completions; Result is an Integer count.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryRowCountCompletedEventHandler(ByVal sender As Object, ByVal e As QueryRowCountCompletedEventArgs)

    ''' <summary>
    ''' AsyncCompletedEventArgs derives from EventArgs, so instances of this class also fit general
    ''' EventArgs-based code such as logging.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryRowCountCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        ''' <summary>
        ''' A boxed number is expected in element 0; any other content goes through the Integer
        ''' conversion in Result.
        ''' </summary>
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        ''' <summary>
        ''' Integer cannot be Nothing, so a missing count and a count of zero look the same to the
        ''' handler.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Object to Integer conversion: Nothing gives 0, a boxed Long 5 gives 5, a numeric
                ' string such as "12" is parsed to 12, and a value outside Integer range throws
                ' OverflowException.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetSupportedImageReturnTypes completions; Result is one
    ''' esriImageReturnType value taken from element 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetSupportedImageReturnTypesCompletedEventHandler(ByVal sender As Object, ByVal e As GetSupportedImageReturnTypesCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSupportedImageReturnTypesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As esriImageReturnType
            Get
                ' RaiseExceptionIfNecessary is Protected in the base class, so outside code can
                ' only trigger it through Result; elsewhere it sees just Error and Cancelled.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),esriImageReturnType)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryFeatureIDs completions; Result is a FIDSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryFeatureIDsCompletedEventHandler(ByVal sender As Object, ByVal e As QueryFeatureIDsCompletedEventArgs)

    ''' <summary>
    ''' The class is Public, so handlers in other assemblies can declare parameters of this type
    ''' even though they cannot construct it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryFeatureIDsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        ''' <summary>
        ''' QueryFeatureIDs2CompletedEventArgs also returns a FIDSet, but a handler whose e
        ''' parameter is typed for one class cannot take the other's instances.
        ''' </summary>
        Public ReadOnly Property Result() As FIDSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FIDSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryData completions; Result is a QueryResult, the same type
    ''' QueryRelatedRecords, QueryRelatedRecords2 and QueryFeatureData2 return.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryDataCompletedEventHandler(ByVal sender As Object, ByVal e As QueryDataCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        ''' <summary>
        ''' The parameters after results follow the base constructor's order: exception, cancelled,
        ''' userState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        ''' <summary>
        ''' Result is worked out on every read: the check and the cast run again each time, so
        ''' reading it twice after a failure throws twice.
        ''' </summary>
        Public ReadOnly Property Result() As QueryResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),QueryResult)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryHTMLPopups completions; Result is a String array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryHTMLPopupsCompletedEventHandler(ByVal sender As Object, ByVal e As QueryHTMLPopupsCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryHTMLPopupsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        ''' <summary>
        ''' Result(0) on a zero-length array throws IndexOutOfRangeException, so a handler should
        ''' check Length before taking the first popup.
        ''' </summary>
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                ' No text conversion happens here: CType from Object to String() is a runtime
                ' cast, unlike the scalar String conversion used for GetMapName.
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetCacheStorageInfo completions; Result is a CacheStorageInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetCacheStorageInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetCacheStorageInfoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCacheStorageInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        ''' <summary>
        ''' exception, cancelled and userState are not checked here; an instance with both an
        ''' exception and cancelled True is accepted, and Result later reports the exception.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As CacheStorageInfo
            Get
                ' The check runs when Result is read, not at construction, so building the args
                ' never throws even when Error is already set.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CacheStorageInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for ToMapPoints completions; Result is a Multipoint, while FromMapPoints
    ''' further down returns an Integer array instead.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub ToMapPointsCompletedEventHandler(ByVal sender As Object, ByVal e As ToMapPointsCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ToMapPointsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As Multipoint
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Multipoint)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetMapName completions; Result is a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetMapNameCompletedEventHandler(ByVal sender As Object, ByVal e As GetMapNameCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetMapNameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Same String conversion as GetVirtualCacheDirectory: a non-string element is
                ' turned into text instead of being rejected, so a boxed True becomes "True".
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryDataStatistics completions; Result is a RecordSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryDataStatisticsCompletedEventHandler(ByVal sender As Object, ByVal e As QueryDataStatisticsCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryDataStatisticsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        ''' <summary>
        ''' QueryFeatureData also returns a RecordSet, so code that reads a RecordSet can serve both
        ''' handlers once Result has been taken from e.
        ''' </summary>
        Public ReadOnly Property Result() As RecordSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),RecordSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetMapTableSubtypeInfos2 completions; Result is a MapTableSubtypeInfo
    ''' array, the same type GetMapTableSubtypeInfos returns.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetMapTableSubtypeInfos2CompletedEventHandler(ByVal sender As Object, ByVal e As GetMapTableSubtypeInfos2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetMapTableSubtypeInfos2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As MapTableSubtypeInfo()
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast checks the array object itself and not its entries, so an array that
                ' contains Nothing entries passes through.
                Return CType(Me.results(0),MapTableSubtypeInfo())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetTileCacheInfo completions; Result is a TileCacheInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetTileCacheInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetTileCacheInfoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetTileCacheInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As TileCacheInfo
            Get
                ' A handler that catches the TargetInvocationException thrown here finds the
                ' original failure as its InnerException, the same object e.Error returns.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),TileCacheInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryRelatedRecords completions; Result is a QueryResult.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryRelatedRecordsCompletedEventHandler(ByVal sender As Object, ByVal e As QueryRelatedRecordsCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryRelatedRecordsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As QueryResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),QueryResult)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryRasterValue2 completions; Result is an ImageResult array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryRasterValue2CompletedEventHandler(ByVal sender As Object, ByVal e As QueryRasterValue2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryRasterValue2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As ImageResult()
            Get
                Me.RaiseExceptionIfNecessary
                ' A single ImageResult in element 0 fails this array cast; QueryRasterValue and
                ' QueryRasterValue2 both take the array form, unlike ExportScaleBar.
                Return CType(Me.results(0),ImageResult())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryFeatureData completions; Result is a RecordSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryFeatureDataCompletedEventHandler(ByVal sender As Object, ByVal e As QueryFeatureDataCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryFeatureDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As RecordSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),RecordSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryHyperlinks completions; Result is a MapServerHyperlink array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryHyperlinksCompletedEventHandler(ByVal sender As Object, ByVal e As QueryHyperlinksCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryHyperlinksCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As MapServerHyperlink()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),MapServerHyperlink())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for HasLayerCache completions; Result is a Boolean.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub HasLayerCacheCompletedEventHandler(ByVal sender As Object, ByVal e As HasLayerCacheCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HasLayerCacheCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        ''' <summary>
        ''' A Boolean result cannot report that no answer came back: a Nothing element and an
        ''' explicit False both read as False.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Object to Boolean conversion: a boxed nonzero number gives True and zero gives
                ' False, the strings "True" and "False" are parsed, and a non-numeric string of
                ' any other text throws InvalidCastException.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryFeatureIDs2 completions; Result is a FIDSet, as for QueryFeatureIDs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryFeatureIDs2CompletedEventHandler(ByVal sender As Object, ByVal e As QueryFeatureIDs2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryFeatureIDs2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As FIDSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FIDSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetLayerTile completions; Result is a Byte array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetLayerTileCompletedEventHandler(ByVal sender As Object, ByVal e As GetLayerTileCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetLayerTileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        ''' <summary>
        ''' The bytes are handed back as received and nothing in this class inspects them, so an
        ''' empty array counts as a successful result.
        ''' </summary>
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' Byte() from Object is a runtime cast: a String or an Integer array in element 0
                ' throws InvalidCastException, and no text-to-bytes conversion is attempted.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetServiceConfigurationInfo completions; Result is a PropertySet, the same
    ''' type GetDocumentInfo returns.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetServiceConfigurationInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetServiceConfigurationInfoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetServiceConfigurationInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As PropertySet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),PropertySet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryFeatureCount completions; Result is an Integer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryFeatureCountCompletedEventHandler(ByVal sender As Object, ByVal e As QueryFeatureCountCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryFeatureCountCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Worked case: a boxed Short 250 gives 250, and a boxed Double 2.5 is rounded by
                ' the Integer conversion to 2, since that conversion rounds halves to even.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryFeatureCount2 completions; Result is an Integer, as for
    ''' QueryFeatureCount.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryFeatureCount2CompletedEventHandler(ByVal sender As Object, ByVal e As QueryFeatureCount2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryFeatureCount2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' A boxed Long above 2,147,483,647 makes this conversion throw OverflowException
                ' instead of wrapping around.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetCacheDescriptionInfo completions; Result is a CacheDescriptionInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetCacheDescriptionInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetCacheDescriptionInfoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCacheDescriptionInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As CacheDescriptionInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CacheDescriptionInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for Identify completions; Result is a MapServerIdentifyResult array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub IdentifyCompletedEventHandler(ByVal sender As Object, ByVal e As IdentifyCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IdentifyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As MapServerIdentifyResult()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),MapServerIdentifyResult())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for ComputeDistance completions; Result is a Double.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub ComputeDistanceCompletedEventHandler(ByVal sender As Object, ByVal e As ComputeDistanceCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ComputeDistanceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        ''' <summary>
        ''' Double has no Nothing state, so Nothing in element 0 reads as 0.0, the same as a real
        ''' distance of zero.
        ''' </summary>
        Public ReadOnly Property Result() As Double
            Get
                Me.RaiseExceptionIfNecessary
                ' Object to Double conversion widens integral values, so a boxed Integer 3 gives
                ' 3.0, and a numeric string is parsed.
                Return CType(Me.results(0),Double)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetDefaultMapName completions; Result is a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetDefaultMapNameCompletedEventHandler(ByVal sender As Object, ByVal e As GetDefaultMapNameCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDefaultMapNameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for IsFixedScaleMap completions; Result is a Boolean.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub IsFixedScaleMapCompletedEventHandler(ByVal sender As Object, ByVal e As IsFixedScaleMapCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IsFixedScaleMapCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' As with HasLayerCache, an answer that never came back cannot be told apart from
                ' False here.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetLegendInfo completions; Result is a MapServerLegendInfo array, the same
    ''' type GetLegendInfo2 returns.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetLegendInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetLegendInfoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetLegendInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As MapServerLegendInfo()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),MapServerLegendInfo())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetLegendInfo2 completions; Result is a MapServerLegendInfo array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetLegendInfo2CompletedEventHandler(ByVal sender As Object, ByVal e As GetLegendInfo2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetLegendInfo2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As MapServerLegendInfo()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),MapServerLegendInfo())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for FromMapPoints completions; Result is an Integer array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub FromMapPointsCompletedEventHandler(ByVal sender As Object, ByVal e As FromMapPointsCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FromMapPointsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As Integer()
            Get
                Me.RaiseExceptionIfNecessary
                ' Integer() is a runtime array cast, not a conversion of each element: an Object()
                ' of boxed Integers or a Long() array in element 0 throws InvalidCastException,
                ' since arrays of value types have no covariance.
                Return CType(Me.results(0),Integer())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for HasSingleFusedMapCache completions; Result is a Boolean.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub HasSingleFusedMapCacheCompletedEventHandler(ByVal sender As Object, ByVal e As HasSingleFusedMapCacheCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HasSingleFusedMapCacheCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        ''' <summary>
        ''' This is the third class with a Boolean Result, beside HasLayerCache and IsFixedScaleMap,
        ''' and each of the three reads a Nothing element as False.
        ''' </summary>
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetMapTile completions; Result is a Byte array, like GetLayerTile.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetMapTileCompletedEventHandler(ByVal sender As Object, ByVal e As GetMapTileCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetMapTileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetServerInfo completions; Result is a MapServerInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetServerInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetServerInfoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetServerInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As MapServerInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),MapServerInfo)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetMapTableSubtypeInfos completions; Result is a MapTableSubtypeInfo
    ''' array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetMapTableSubtypeInfosCompletedEventHandler(ByVal sender As Object, ByVal e As GetMapTableSubtypeInfosCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetMapTableSubtypeInfosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As MapTableSubtypeInfo()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),MapTableSubtypeInfo())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryAttachmentData2 completions; Result is an AttachmentData array, as
    ''' for QueryAttachmentData.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryAttachmentData2CompletedEventHandler(ByVal sender As Object, ByVal e As QueryAttachmentData2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryAttachmentData2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As AttachmentData()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),AttachmentData())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryHTMLPopups2 completions; Result is a String array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryHTMLPopups2CompletedEventHandler(ByVal sender As Object, ByVal e As QueryHTMLPopups2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryHTMLPopups2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                ' Only the array's own type is checked, so a String array whose entries are
                ' Nothing passes through unchanged.
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GenerateDataClasses completions; Result is a FeatureRenderer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GenerateDataClassesCompletedEventHandler(ByVal sender As Object, ByVal e As GenerateDataClassesCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GenerateDataClassesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        ''' <summary>
        ''' Element 0 must be a FeatureRenderer or a type derived from it; otherwise the cast in the
        ''' getter throws InvalidCastException.
        ''' </summary>
        Public ReadOnly Property Result() As FeatureRenderer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FeatureRenderer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryRasterValue completions; Result is an ImageResult array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryRasterValueCompletedEventHandler(ByVal sender As Object, ByVal e As QueryRasterValueCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryRasterValueCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As ImageResult()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ImageResult())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetMapCount completions; Result is an Integer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetMapCountCompletedEventHandler(ByVal sender As Object, ByVal e As GetMapCountCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetMapCountCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' The count goes through the Integer conversion, so a Nothing reply reads as 0
                ' maps.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryRowIDs completions; Result is an Integer array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryRowIDsCompletedEventHandler(ByVal sender As Object, ByVal e As QueryRowIDsCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryRowIDsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As Integer()
            Get
                Me.RaiseExceptionIfNecessary
                ' Unlike QueryFeatureIDs, which gives a FIDSet, the IDs here come as a plain
                ' Integer array, and a Nothing element is passed through for the handler to check.
                Return CType(Me.results(0),Integer())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for GetCacheName completions; Result is a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetCacheNameCompletedEventHandler(ByVal sender As Object, ByVal e As GetCacheNameCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCacheNameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing stays Nothing through the string conversion, so a handler must check
                ' Result before calling members on it.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for ComputeScale completions; Result is a Double.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub ComputeScaleCompletedEventHandler(ByVal sender As Object, ByVal e As ComputeScaleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ComputeScaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As Double
            Get
                Me.RaiseExceptionIfNecessary
                ' Element 0 is converted, not only unboxed: a boxed Single 0.5 comes back as the
                ' Double 0.5.
                Return CType(Me.results(0),Double)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for Find completions; Result is a MapServerFindResult array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub FindCompletedEventHandler(ByVal sender As Object, ByVal e As FindCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FindCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As MapServerFindResult()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),MapServerFindResult())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for ExportMapImage completions; Result is a MapImage.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub ExportMapImageCompletedEventHandler(ByVal sender As Object, ByVal e As ExportMapImageCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ExportMapImageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As MapImage
            Get
                Me.RaiseExceptionIfNecessary
                ' Result is a single MapImage object; unlike the tile operations above, no Byte
                ' array comes back here.
                Return CType(Me.results(0),MapImage)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler shape for QueryRelatedRecords2 completions; Result is a QueryResult, as for
    ''' QueryRelatedRecords.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub QueryRelatedRecords2CompletedEventHandler(ByVal sender As Object, ByVal e As QueryRelatedRecords2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryRelatedRecords2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        ''' <summary>
        ''' The array is never exposed directly, so a handler that needs more than element 0 has no
        ''' way to reach it.
        ''' </summary>
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As QueryResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),QueryResult)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDocumentInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Element 0 holds the return value of the asynchronous call. The array reference is kept
        ''' as passed in, without copying.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits construction to this assembly. The base constructor stores exception,
        ''' cancelled and userState, which surface as Error, Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As PropertySet
            Get
                ' This throws a TargetInvocationException wrapping Error when the call failed, and
                ' an InvalidOperationException when it was cancelled. It must stay before the
                ' index so a failed or cancelled call reports that instead of reading a result.
                ' Check Error and Cancelled first to avoid the throw.
                Me.RaiseExceptionIfNecessary
                ' An element of another type throws InvalidCastException. A Nothing element is
                ' returned as Nothing.
                Return CType(Me.results(0),PropertySet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetTileImageInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The class is not NotInheritable, but its only constructor is Friend, so subclasses can
        ''' exist only in this assembly, and they could not see this Private field either.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As TileImageInfo
            Get
                ' Same rule as the other completed-event results: Result throws on error or
                ' cancellation, so test Error and Cancelled first.
                Me.RaiseExceptionIfNecessary
                ' TileImageInfo is a single object, unlike the Byte arrays returned for GetMapTile
                ' and GetLayerTile.
                Return CType(Me.results(0),TileImageInfo)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryFeatureData2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' No member changes the field after construction, so handlers that run one after another
        ''' see the same Error, Cancelled and Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As QueryResult
            Get
                ' Reading Result after a failed QueryFeatureData2 call throws rather than
                ' returning Nothing.
                Me.RaiseExceptionIfNecessary
                ' Same QueryResult type as QueryData, QueryRelatedRecords and
                ' QueryRelatedRecords2, so code that processes the result can be shared once the
                ' value is out of e.
                Return CType(Me.results(0),QueryResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryAttachmentInfosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As AttachmentInfo()
            Get
                Me.RaiseExceptionIfNecessary
                ' Array casts are reference conversions. Every read of Result hands back the same
                ' AttachmentInfo array, and changes made to it by one handler are seen by the
                ' next.
                Return CType(Me.results(0),AttachmentInfo())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class QueryAttachmentInfos2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As AttachmentInfo()
            Get
                Me.RaiseExceptionIfNecessary
                ' Same behaviour as QueryAttachmentInfosCompletedEventArgs.Result: it throws on
                ' error or cancellation and returns the shared array otherwise.
                Return CType(Me.results(0),AttachmentInfo())
            End Get
        End Property
    End Class

End Namespace
