''' <summary>
''' Holds one security product's display name, its numeric state and the WMI class it belongs to
''' (antivirus, antispyware or firewall), and declares the Wscapi function
''' WscGetSecurityProviderHealth along with enums for its provider flags and health values. The
''' second constructor parses the state text with Integer.Parse, so non-numeric text throws and no
''' object is made. The empty constructor leaves DisplayName as Nothing and WmiNamespace at zero,
''' which is ANTIVIRUS. WSC_SECURITY_PROVIDER members are single bits that can be combined, and ALL
''' = 127 is the OR of 1 through &amp;H40. The other enums number their members from 0 in declared
''' order.
''' </summary>
Public Class SecurityProduct
	#Region "Imports"
    Public Declare Function WscGetSecurityProviderHealth Lib "Wscapi" (ByVal InValue As Integer, ByRef outValue As Integer) _
    As Integer
    #End Region

    #Region "Properties"
    Private _DisplayName As String
    Public Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
        Set
            _DisplayName = Value
        End Set
    End Property


    Private _ProductState As Integer
    Public Property ProductState() As Integer
        Get
            Return _ProductState
        End Get
        Set
            _ProductState = Value
        End Set
    End Property


    Private _WmiNamespace As SECURITY_PRODUCT_NAMESPACE
    Public Property WmiNamespace() As SECURITY_PRODUCT_NAMESPACE
        Get
            Return _WmiNamespace
        End Get
        Set
            _WmiNamespace = Value
        End Set
    End Property

    #End Region

    Public Sub New()
    End Sub

    Public Sub New(ByVal wmi_namespace As SECURITY_PRODUCT_NAMESPACE, ByVal display_name As String, ByVal product_state As String)
        WmiNamespace = wmi_namespace
        DisplayName = display_name
        ProductState = Integer.Parse(product_state)
    End Sub

    #Region "Constants"
    'https://msdn.microsoft.com/en-us/library/windows/desktop/dn255467%28v=vs.85%29.aspx
    Public Enum WSC_SECURITY_PROVIDER_HEALTH
        GOOD
        NOTMONITORED
        POOR
        SNOOZE
    End Enum

    'Constants identifying the correct WMI class name in SecurityCenter2 WMI (root) namespace
    Public Enum SECURITY_PRODUCT_NAMESPACE
        ANTIVIRUS
        ANTISPYWARE
        FIREWALL
    End Enum

    Public Enum WSC_SECURITY_PROVIDER
        FIREWALL = 1
        AUTOUPDATE_SETTINGS = 2
        ANTIVIRUS = 4
        ANTISPYWARE = 8
        INTERNET_SETTINGS = &H10
        USER_ACCOUNT_CONTROL = &H20
        SERVICE = &H40
        NONE = 0
        ALL = 127
    End Enum
    

    Public Enum WSC_SECURITY_SIGNATURE_STATUS
        PRODUCT_OUT_OF_DATE
        PRODUCT_UP_TO_DATE
    End Enum

    Public Enum WSC_SECURITY_PRODUCT_STATE
        [ON]
        [OFF]
        SNOOZED
        EXPIRED
    End Enum

    #End Region
End Class
