''' <summary>
''' Plain data holder pairing a profile name with an Integer Enabled value; each property stores and
''' returns its private field unchanged.
''' </summary>
Public Class WinFirewallProfile
	Public Property ProfileName() As String
		Get
			Return Me._ProfileName
		End Get
		Set(ByVal value As String)
			Me._ProfileName = value
		End Set
	End Property
	Private _ProfileName As String

	Public Property Enabled() As Integer
		Get
			Return Me._Enabled
		End Get
		Set(ByVal value As Integer)
			Me._Enabled = value
		End Set
	End Property
	Private _Enabled As Integer
End Class
