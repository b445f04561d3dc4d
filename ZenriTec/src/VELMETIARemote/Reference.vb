' Holds the client-side types for an XML web service: data classes that XmlSerializer reads from
' and writes to XML, and completion event arguments and handler delegates for the service's
' asynchronous calls. An authentication result nests Programs, each with its own Functions. A
' client application nests folders with files, plus separate arrays of folders and files to
' remove. Each completion class keeps the raw result array of a finished call and exposes its
' first element through Result, which rethrows any error or cancellation before casting. The data
' classes hold only get/set pairs, so their contract is carried by their XML names and types.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VELMETIARemote
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="VELMETIA.VELMETIAWebServices.Authentication")>  _
    Partial Public Class VELMETIAAppAuthResult
        
        ''' <summary>
        ''' Every field here backs exactly one public property. XmlSerializer reads and writes the
        ''' properties, not the fields, so with no element attributes the XML element names are the
        ''' property names. Renaming a property makes the serializer ignore the old element on read,
        ''' and the value is lost without an error. The Serializable attribute also makes these
        ''' private fields the payload for binary serialization, so renaming a field changes that
        ''' form too.
        ''' </summary>
        Private userLogonField As String
        
        ''' <summary>
        ''' A missing element leaves this Nothing, while an empty element gives an empty string. A
        ''' Nothing token therefore means the reply carried none, which is different from an empty
        ''' one.
        ''' </summary>
        Private authenticationTokenField As String
        
        Private agencyCodeField As String
        
        Private userNameField As String
        
        ''' <summary>
        ''' A Boolean has no Nothing state, so an absent element reads as False and cannot be told
        ''' apart from an explicit refusal.
        ''' </summary>
        Private authorizedField As Boolean
        
        ''' <summary>
        ''' This field is independent of Authorized. If a caller reuses the object, a stale message
        ''' can sit beside a True flag.
        ''' </summary>
        Private errorMessageField As String
        
        Private pIDField As String
        
        ''' <summary>
        ''' Note the mixed case in LEADSFLag. The property name, casing included, is the XML element
        ''' name, so changing the spelling would stop the flag from being read and leave it False.
        ''' </summary>
        Private lEADSFLagField As Boolean
        
        Private lEADSUserIDField As String
        
        ''' <summary>
        ''' Each program carries its own Functions array. An absent element leaves this Nothing
        ''' rather than an empty array, so loops over it need a Nothing check first.
        ''' </summary>
        Private programsField() As VELMETIAProgram
        
        '''<remarks/>
        Public Property UserLogon() As String
            Get
                Return Me.userLogonField
            End Get
            Set
                ' Setters store the value as given, with no validation or trimming. The serializer
                ' uses these same setters when it reads a reply.
                Me.userLogonField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AuthenticationToken() As String
            Get
                Return Me.authenticationTokenField
            End Get
            Set
                Me.authenticationTokenField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AgencyCode() As String
            Get
                Return Me.agencyCodeField
            End Get
            Set
                Me.agencyCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Authorized() As Boolean
            Get
                Return Me.authorizedField
            End Get
            Set
                Me.authorizedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set
                Me.errorMessageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PID() As String
            Get
                Return Me.pIDField
            End Get
            Set
                ' PID passes through untouched. No length or format is enforced, so any string,
                ' including an empty one, is accepted.
                Me.pIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LEADSFLag() As Boolean
            Get
                Return Me.lEADSFLagField
            End Get
            Set
                Me.lEADSFLagField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LEADSUserID() As String
            Get
                Return Me.lEADSUserIDField
            End Get
            Set
                Me.lEADSUserIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Programs() As VELMETIAProgram()
            Get
                Return Me.programsField
            End Get
            Set
                ' Stores the caller's array reference, not a copy, so later changes to that array
                ' show through this property.
                Me.programsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="VELMETIA.VELMETIAWebServices.Authentication")>  _
    Partial Public Class VELMETIAProgram
        
        ''' <summary>
        ''' One program entry inside an authentication result, holding four independent grant flags
        ''' and a list of functions.
        ''' </summary>
        Private programNameField As String
        
        Private descriptionField As String
        
        ''' <summary>
        ''' The four Grant_ flags are separate Booleans that default to False. Nothing here makes
        ''' one imply another, so Grant_Update can be True while Grant_Read is False.
        ''' </summary>
        Private grant_CreateField As Boolean
        
        Private grant_ReadField As Boolean
        
        Private grant_UpdateField As Boolean
        
        Private grant_DeleteField As Boolean
        
        ''' <summary>
        ''' This is Nothing when the reply has no functions element. Each entry pairs a function
        ''' name with its own Granted flag, separate from the program-level grants.
        ''' </summary>
        Private functionsField() As VELMETIAProgramFunction
        
        '''<remarks/>
        Public Property ProgramName() As String
            Get
                Return Me.programNameField
            End Get
            Set
                Me.programNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Grant_Create() As Boolean
            Get
                Return Me.grant_CreateField
            End Get
            Set
                ' The underscore in Grant_Create is part of the XML element name, so it has to
                ' stay if the property is ever renamed or reformatted.
                Me.grant_CreateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Grant_Read() As Boolean
            Get
                Return Me.grant_ReadField
            End Get
            Set
                Me.grant_ReadField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Grant_Update() As Boolean
            Get
                Return Me.grant_UpdateField
            End Get
            Set
                Me.grant_UpdateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Grant_Delete() As Boolean
            Get
                Return Me.grant_DeleteField
            End Get
            Set
                Me.grant_DeleteField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Functions() As VELMETIAProgramFunction()
            Get
                ' Returns the stored array itself, so a caller that changes an element changes
                ' this program's data.
                Return Me.functionsField
            End Get
            Set
                Me.functionsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="VELMETIA.VELMETIAWebServices.Authentication")>  _
    Partial Public Class VELMETIAProgramFunction
        
        ''' <summary>
        ''' The smallest unit of the authentication tree: a function name plus whether that function
        ''' is granted.
        ''' </summary>
        Private functionNameField As String
        
        ''' <summary>
        ''' Defaults to False when the element is absent, so an entry with no Granted element counts
        ''' as not granted.
        ''' </summary>
        Private grantedField As Boolean
        
        '''<remarks/>
        Public Property FunctionName() As String
            Get
                Return Me.functionNameField
            End Get
            Set
                Me.functionNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Granted() As Boolean
            Get
                Return Me.grantedField
            End Get
            Set
                Me.grantedField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="VELMETIA.VELMETIARemote")>  _
    Partial Public Class VELMETIAClientApplicationFile
        
        ''' <summary>
        ''' One file entry of an application manifest. This type is matched in the
        ''' VELMETIA.VELMETIARemote namespace, not the authentication one, so moving it between
        ''' namespaces breaks reading. FileID defaults to 0 when absent, so 0 cannot be told apart
        ''' from a missing ID.
        ''' </summary>
        Private fileIDField As Integer
        
        ''' <summary>
        ''' The file name is kept exactly as sent. No path joining, separator handling or existence
        ''' check happens here.
        ''' </summary>
        Private fileNameField As String
        
        Private fileCodeField As String
        
        ''' <summary>
        ''' The checksum is held as a String. Comparing it with a value computed locally only works
        ''' if both sides use the same text format and letter case.
        ''' </summary>
        Private fileCRCField As String
        
        ''' <summary>
        ''' The version is held as text, not as a Version, so any ordering has to parse it first. As
        ''' ordinal strings, "10.0" sorts before "9.0".
        ''' </summary>
        Private fileVersionField As String
        
        ''' <summary>
        ''' This is a Long, not an Integer, so sizes above Integer.MaxValue (2,147,483,647) fit. An
        ''' absent element reads as 0.
        ''' </summary>
        Private fileSizeField As Long
        
        ''' <summary>
        ''' False when absent, so a file counts as a service only when the reply sets this flag.
        ''' </summary>
        Private isServiceField As Boolean
        
        '''<remarks/>
        Public Property FileID() As Integer
            Get
                Return Me.fileIDField
            End Get
            Set
                Me.fileIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set
                Me.fileNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FileCode() As String
            Get
                Return Me.fileCodeField
            End Get
            Set
                Me.fileCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FileCRC() As String
            Get
                Return Me.fileCRCField
            End Get
            Set
                Me.fileCRCField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FileVersion() As String
            Get
                Return Me.fileVersionField
            End Get
            Set
                Me.fileVersionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FileSize() As Long
            Get
                Return Me.fileSizeField
            End Get
            Set
                Me.fileSizeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsService() As Boolean
            Get
                Return Me.isServiceField
            End Get
            Set
                Me.isServiceField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="VELMETIA.VELMETIARemote")>  _
    Partial Public Class VELMETIAClientApplicationFolder
        
        ''' <summary>
        ''' One folder of a client application together with the files it holds. FolderID and
        ''' ParentID are plain Integers that both read as 0 when absent, and no link between them is
        ''' checked here.
        ''' </summary>
        Private folderIDField As Integer
        
        Private parentIDField As Integer
        
        Private folderNameField As String
        
        ''' <summary>
        ''' False when the element is missing, so an omitted Active reads the same as an inactive
        ''' folder.
        ''' </summary>
        Private activeField As Boolean
        
        ''' <summary>
        ''' These are the files inside this folder. The array is Nothing when the element is absent,
        ''' which differs from an empty array sent as an empty element.
        ''' </summary>
        Private filesField() As VELMETIAClientApplicationFile
        
        '''<remarks/>
        Public Property FolderID() As Integer
            Get
                Return Me.folderIDField
            End Get
            Set
                Me.folderIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParentID() As Integer
            Get
                Return Me.parentIDField
            End Get
            Set
                Me.parentIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FolderName() As String
            Get
                Return Me.folderNameField
            End Get
            Set
                Me.folderNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Active() As Boolean
            Get
                Return Me.activeField
            End Get
            Set
                Me.activeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Files() As VELMETIAClientApplicationFile()
            Get
                ' Returns the live array. Arrays have a fixed length, so adding a file means
                ' building a new array and assigning it through the setter.
                Return Me.filesField
            End Get
            Set
                Me.filesField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="VELMETIA.VELMETIARemote")>  _
    Partial Public Class VELMETIAClientApplication
        
        ''' <summary>
        ''' The top-level application entry. AppID reads as 0 when absent, just as FileID and
        ''' FolderID do.
        ''' </summary>
        Private appIDField As Integer
        
        Private appNameField As String
        
        ''' <summary>
        ''' The update key is opaque text here; no format or length is checked.
        ''' </summary>
        Private updateKeyField As String
        
        Private rootFolderField As String
        
        ''' <summary>
        ''' Folders and FoldersToRemove share an element type but are separate arrays. Nothing here
        ''' stops the same folder from appearing in both, so code that applies both has to decide
        ''' which one wins.
        ''' </summary>
        Private foldersField() As VELMETIAClientApplicationFolder
        
        Private foldersToRemoveField() As VELMETIAClientApplicationFolder
        
        ''' <summary>
        ''' These are application-level files, apart from those nested under each folder's Files.
        ''' The same file type appears in several arrays and is told apart only by which property
        ''' holds it.
        ''' </summary>
        Private filesField() As VELMETIAClientApplicationFile
        
        ''' <summary>
        ''' Each of the four arrays here is Nothing when its element is absent. A reply with no
        ''' removals therefore leaves FilesToRemove as Nothing, not as an empty array.
        ''' </summary>
        Private filesToRemoveField() As VELMETIAClientApplicationFile
        
        '''<remarks/>
        Public Property AppID() As Integer
            Get
                Return Me.appIDField
            End Get
            Set
                Me.appIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AppName() As String
            Get
                Return Me.appNameField
            End Get
            Set
                Me.appNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UpdateKey() As String
            Get
                Return Me.updateKeyField
            End Get
            Set
                Me.updateKeyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RootFolder() As String
            Get
                Return Me.rootFolderField
            End Get
            Set
                ' The root path is stored as given, with no trailing-separator normalisation or
                ' existence check.
                Me.rootFolderField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Folders() As VELMETIAClientApplicationFolder()
            Get
                Return Me.foldersField
            End Get
            Set
                Me.foldersField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FoldersToRemove() As VELMETIAClientApplicationFolder()
            Get
                Return Me.foldersToRemoveField
            End Get
            Set
                Me.foldersToRemoveField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Files() As VELMETIAClientApplicationFile()
            Get
                Return Me.filesField
            End Get
            Set
                Me.filesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FilesToRemove() As VELMETIAClientApplicationFile()
            Get
                Return Me.filesToRemoveField
            End Get
            Set
                Me.filesToRemoveField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="VELMETIA.VELMETIARemote")>  _
    Partial Public Class AVLReportObject
        
        ''' <summary>
        ''' Every value except GPSSatCount is a String. Number format and units are set by whichever
        ''' code fills the object and are not checked here.
        ''' </summary>
        Private pIDField As String
        
        Private gPSFixStatusField As String
        
        ''' <summary>
        ''' The only numeric field. An absent element reads as 0, the same as a report that counted
        ''' no satellites.
        ''' </summary>
        Private gPSSatCountField As Integer
        
        ''' <summary>
        ''' As text, Latitude and Longitude keep whatever decimal separator the writer used. For
        ''' example, "51,5" written under a comma culture would not parse as 51.5 under the
        ''' invariant culture.
        ''' </summary>
        Private latitudeField As String
        
        Private longitudeField As String
        
        ''' <summary>
        ''' Speed, direction and altitude are also text, so Nothing (element absent) and an empty
        ''' string (element empty) are both possible and distinct.
        ''' </summary>
        Private vehicleSpeedField As String
        
        Private vehicleDirectionField As String
        
        Private altitudeField As String
        
        '''<remarks/>
        Public Property PID() As String
            Get
                Return Me.pIDField
            End Get
            Set
                Me.pIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GPSFixStatus() As String
            Get
                Return Me.gPSFixStatusField
            End Get
            Set
                Me.gPSFixStatusField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GPSSatCount() As Integer
            Get
                Return Me.gPSSatCountField
            End Get
            Set
                ' Negative values are accepted as well; this setter has no range check.
                Me.gPSSatCountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Latitude() As String
            Get
                Return Me.latitudeField
            End Get
            Set
                Me.latitudeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Longitude() As String
            Get
                Return Me.longitudeField
            End Get
            Set
                Me.longitudeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VehicleSpeed() As String
            Get
                Return Me.vehicleSpeedField
            End Get
            Set
                Me.vehicleSpeedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property VehicleDirection() As String
            Get
                Return Me.vehicleDirectionField
            End Get
            Set
                Me.vehicleDirectionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Altitude() As String
            Get
                Return Me.altitudeField
            End Get
            Set
                Me.altitudeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="VELMETIA.VELMETIAWebServices.Authentication")>  _
    Partial Public Class VELMETIAUser
        
        ''' <summary>
        ''' A minimal user record: an Authenticated flag that is False when absent, and a UserID
        ''' string.
        ''' </summary>
        Private authenticatedField As Boolean
        
        Private userIDField As String
        
        '''<remarks/>
        Public Property Authenticated() As Boolean
            Get
                Return Me.authenticatedField
            End Get
            Set
                Me.authenticatedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserID() As String
            Get
                Return Me.userIDField
            End Get
            Set
                Me.userIDField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="VELMETIA.VELMETIAWebServices.Authentication")>  _
    Partial Public Class PublicAuthResult
        
        ''' <summary>
        ''' A second authentication result shape, lighter than VELMETIAAppAuthResult. It has no
        ''' Programs array and instead carries last vehicle, unit and update time.
        ''' </summary>
        Private userIDField As String
        
        Private authorizedField As Boolean
        
        Private authTokenField As String
        
        Private agencyField As String
        
        ''' <summary>
        ''' LastVehicle and LastUnit are Integers, so an absent element and a real value of 0 both
        ''' read as 0.
        ''' </summary>
        Private lastVehicleField As Integer
        
        Private lastUnitField As Integer
        
        ''' <summary>
        ''' Date is a value type, so an absent element leaves Date.MinValue rather than Nothing.
        ''' Test for that value when you need to detect a missing time.
        ''' </summary>
        Private lastUpdateTimeField As Date
        
        ''' <summary>
        ''' Message is free text and is independent of Authorized.
        ''' </summary>
        Private messageField As String
        
        '''<remarks/>
        Public Property UserID() As String
            Get
                Return Me.userIDField
            End Get
            Set
                Me.userIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Authorized() As Boolean
            Get
                Return Me.authorizedField
            End Get
            Set
                Me.authorizedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AuthToken() As String
            Get
                Return Me.authTokenField
            End Get
            Set
                Me.authTokenField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Agency() As String
            Get
                Return Me.agencyField
            End Get
            Set
                Me.agencyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LastVehicle() As Integer
            Get
                Return Me.lastVehicleField
            End Get
            Set
                Me.lastVehicleField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LastUnit() As Integer
            Get
                Return Me.lastUnitField
            End Get
            Set
                Me.lastUnitField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LastUpdateTime() As Date
            Get
                Return Me.lastUpdateTimeField
            End Get
            Set
                Me.lastUpdateTimeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub ClientApplicationManifestCompletedEventHandler(ByVal sender As Object, ByVal e As ClientApplicationManifestCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ClientApplicationManifestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the raw results array of one finished asynchronous call. Result reads only index
        ''' 0, and the base class carries Error, Cancelled and UserState.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly creates these objects. The
        ''' three trailing arguments go straight to AsyncCompletedEventArgs, which exposes them as
        ''' Error, Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Keeps the caller's array reference rather than a copy, so that array must not be
            ' reused or changed before handlers read Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As VELMETIAClientApplication()
            Get
                ' RaiseExceptionIfNecessary throws before results is touched. It throws a
                ' TargetInvocationException wrapping Error when the call failed, or an
                ' InvalidOperationException when it was cancelled. Handlers can check Error and
                ' Cancelled first instead of catching these.
                Me.RaiseExceptionIfNecessary
                ' CType throws InvalidCastException if the stored value is not an array of
                ' VELMETIAClientApplication. Nothing converts to Nothing, so an empty reply needs
                ' a Nothing check.
                Return CType(Me.results(0),VELMETIAClientApplication())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub ClientShortcutLocationCompletedEventHandler(ByVal sender As Object, ByVal e As ClientShortcutLocationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ClientShortcutLocationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same shape as the other completion classes; only the type that Result casts to differs.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Reading Result on a failed call throws here, so a handler that ignores Error
                ' still fails loudly instead of receiving Nothing.
                Me.RaiseExceptionIfNecessary
                ' CType to String goes through the VB runtime conversion. A String passes through,
                ' Nothing stays Nothing, and a non-string value such as a boxed 5 comes back as
                ' "5".
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub ConsumeTokenCompletedEventHandler(ByVal sender As Object, ByVal e As ConsumeTokenCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ConsumeTokenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The same results-array pattern, here for a call that returns a single user record.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The results field is assigned only in this constructor and has no setter, so Result
            ' reads whatever array was handed in here.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As VELMETIAUser
            Get
                ' This also raises on cancellation, so a cancelled call never reaches the cast
                ' below.
                Me.RaiseExceptionIfNecessary
                ' Throws InvalidCastException if the value is not a VELMETIAUser, and returns
                ' Nothing when none came back.
                Return CType(Me.results(0),VELMETIAUser)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub LEADSDisclaimerMessageByLogonCompletedEventHandler(ByVal sender As Object, ByVal e As LEADSDisclaimerMessageByLogonCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class LEADSDisclaimerMessageByLogonCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' UserState from the base class lets a handler match this result to the call it belongs to
        ''' when several calls overlap.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Index 0 is read directly. A Nothing results array throws NullReferenceException
                ' and an empty one throws IndexOutOfRangeException, both after
                ' RaiseExceptionIfNecessary has passed.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub VELMETIAAuthenticateCompletedEventHandler(ByVal sender As Object, ByVal e As VELMETIAAuthenticateCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class VELMETIAAuthenticateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The two authentication completion classes that follow differ only in name; both cast
        ''' results(0) to PublicAuthResult.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As PublicAuthResult
            Get
                Me.RaiseExceptionIfNecessary
                ' A cast to a class type is a reference cast, not a conversion. A PublicAuthResult
                ' passes as is, Nothing gives Nothing, and any other type throws
                ' InvalidCastException, so read Authorized only after a Nothing check.
                Return CType(Me.results(0),PublicAuthResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub VELMETIAAuthenticateWithAppNameCompletedEventHandler(ByVal sender As Object, ByVal e As VELMETIAAuthenticateWithAppNameCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class VELMETIAAuthenticateWithAppNameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Identical in shape to the class above and returns the same PublicAuthResult type, so
        ''' handlers for both calls can share code that reads Result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As PublicAuthResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),PublicAuthResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub VELMETIAApplicationAuthenticationCompletedEventHandler(ByVal sender As Object, ByVal e As VELMETIAApplicationAuthenticationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class VELMETIAApplicationAuthenticationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As VELMETIAAppAuthResult
            Get
                Me.RaiseExceptionIfNecessary
                ' The returned object nests Programs and then Functions, and either array may be
                ' Nothing. A Nothing check is needed at each level, not just on Result.
                Return CType(Me.results(0),VELMETIAAppAuthResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub MobileKeepAliveCompletedEventHandler(ByVal sender As Object, ByVal e As MobileKeepAliveCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class MobileKeepAliveCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result here is a String, so a Nothing reply and an empty-string reply stay distinct
        ''' after the cast.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub ReportAVLCompletedEventHandler(ByVal sender As Object, ByVal e As ReportAVLCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ReportAVLCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result is computed on each read, not cached, so every read repeats the error check and
        ''' the cast.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub ReportRemoteErrorMessageCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub RecordClientFrameworksCompletedEventHandler(ByVal sender As Object, ByVal e As RecordClientFrameworksCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RecordClientFrameworksCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Two delegates in this namespace take the base AsyncCompletedEventArgs and so give no
        ''' Result. This class, by contrast, exposes an Integer Result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' CType to Integer uses the VB runtime conversion, not a plain unboxing. A boxed 3
                ' gives 3, Nothing gives 0, and the string "3" is parsed to 3, so a result of 0
                ' cannot be told apart from a missing value.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub ServerPingCompletedEventHandler(ByVal sender As Object, ByVal e As ServerPingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ServerPingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reading Result more than once is harmless; it changes neither results nor the base class
        ''' state.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub SubmitRemoteErrorCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub UpdaterHardwareIDCompletedEventHandler(ByVal sender As Object, ByVal e As UpdaterHardwareIDCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class UpdaterHardwareIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The delegate just above passes the base AsyncCompletedEventArgs, so that call's handlers
        ''' get only Error, Cancelled and UserState. This class, by contrast, has a String Result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub HardwareMatchCompletedEventHandler(ByVal sender As Object, ByVal e As HardwareMatchCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class HardwareMatchCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The Cancelled check inside RaiseExceptionIfNecessary runs before the cast, so a
        ''' cancelled call throws rather than reading as False.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' The Boolean conversion goes through the VB runtime. A boxed True gives True,
                ' Nothing gives False, and the string "True" parses to True, so False also covers
                ' a missing value.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
End Namespace
