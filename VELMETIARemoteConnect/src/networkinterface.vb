''' <summary>
''' Description of NetworkInterface.
''' </summary>
Public Class NetworkInterface
	'id, ipaddress, subnet to be recognized via WeAreActive.
	'id, Description or Caption to be able to toggle the entry

#Region "Properties"
	''' <summary>
	''' Stores any string, including Nothing, with no format check. With no constructor, every field
	''' starts as Nothing.
	''' </summary>
	Private strMacAddress As String

    Public Property MacAddress() As String
        Get
            Return strMacAddress
        End Get
        Set
            strMacAddress = Value
        End Set
    End Property


    ''' <summary>
    ''' The address is kept as plain text, unvalidated, and is independent of the MAC address.
    ''' </summary>
    Private strIpAddress As String

    Public Property IpAddress() As String
        Get
            Return strIpAddress
        End Get
        Set
            strIpAddress = Value
        End Set
    End Property


    ''' <summary>
    ''' The subnet is stored separately, and nothing checks that it matches IpAddress.
    ''' </summary>
    Private strIpSubnet As String

    Public Property IpSubnet() As String
        Get
            Return strIpSubnet
        End Get
        Set
            strIpSubnet = Value
        End Set
    End Property

    ''' <summary>
    ''' Caption and Description are independent strings, and neither is derived from the addresses.
    ''' </summary>
    Private strCaption As String

    Public Property Caption() As String
        Get
            Return strCaption
        End Get
        Set
            strCaption = Value
        End Set
    End Property


    Private strDescription As String

    Public Property Description() As String
        Get
            Return strDescription
        End Get
        Set
            strDescription = Value
        End Set
    End Property


    #End Region
End Class
