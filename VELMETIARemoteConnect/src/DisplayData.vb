''' <summary>
''' Datenklasse, die Daten über ein einzelnes Ausgabegerät beinhaltet
''' </summary>
Public Class DisplayData
#Region "Properties"
    ''' <summary>
    ''' Gibt den Namen des Ausgabegerätes an (Standard Monitor, 1. Monitor, NVidia GeForce Treiber, 1. Bildschirm)
    ''' </summary>
    ''' <value>Name des Ausgabegeräts</value>
    ''' <returns>Name des Ausgabegeräts</returns>
    Protected strDisplayName As String
    Public Property DisplayName() As String
        Get
            Return strDisplayName
        End Get
        Set
            strDisplayName = Value
        End Set
    End Property

    ''' <summary>
    ''' Gibt die Bildschirmbreite eines Ausgabegeräts an
    ''' </summary>
    ''' <value>Breite der angeschlossenen Anzeige in Pixeln</value>
    ''' <returns>Breite der angeschlossenen Anzeige in Pixeln</returns>
    Protected intScreenWidth As Integer
    ''' <summary>
    ''' Backed by an Integer: an unset width reads "0", and setting non-numeric text throws from
    ''' CInt, unlike the constructor.
    ''' </summary>
    Public Property DisplayWidth As String
        Get
            Return CStr(intScreenWidth)
        End Get
        Set
            intScreenWidth = CInt(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gibt die Bildschirmhöhe eines Ausgabegeräts an
    ''' </summary>
    ''' <value>Höhe der angeschlossenen Anzeige in Pixeln</value>
    ''' <returns>Höhe der angeschlossenen Anzeige in Pixeln</returns>
    Protected intScreenHeight As Integer
    Public Property DisplayHeight As String
        Get
            Return CStr(intScreenHeight)
        End Get
        Set
            intScreenHeight = CInt(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gibt die Bildschirmaktualisierungsfrequenz in Hz an
    ''' </summary>
    ''' <value>Anahl der Bildschirmaktualisierungen pro Sekunde in Hz</value>
    ''' <returns>Anahl der Bildschirmaktualisierungen pro Sekunde in Hz</returns>
    Protected intRefreshRate As Integer
    Public Property DisplayRefreshRate As String
        Get
            Return CStr(intRefreshRate)
        End Get
        Set
            intRefreshRate = CInt(Value)
        End Set
    End Property

#End Region


#Region "Methods"
    ''' <summary>
    ''' Konstruktor für die Klasse <see cref='DisplayData'/>
    ''' </summary>
    Public Sub New()
		strDisplayName = String.Empty
		intRefreshRate = 0
		intScreenHeight = 0
        intScreenWidth = 0
    End Sub

    ''' <summary>
    ''' Konstruktor für die Klasse <see cref='DisplayData'/> mit Initialisierung der Eigenschaften
    ''' </summary>
    Public Sub New(ByVal displayName As String, ByVal screenWidth as String, _
                    ByVal screenHeight As String, ByVal refreshRate As String)
	' Each number is parsed in its own Try, so a bad value zeroes only that field. ("Monitor",
	' "1920", "x", "60") gives width 1920, height 0 and refresh 60.
	strDisplayName = displayName
	Try
        intScreenHeight = Integer.Parse(screenHeight)
    Catch ex As Exception
		intScreenHeight = 0
	End Try
	Try
        intScreenWidth = Integer.Parse(screenWidth)
    Catch ex As Exception
		intScreenWidth = 0
	End Try
	Try
        intRefreshRate = Integer.Parse(refreshRate)
    Catch ex As Exception
		intRefreshRate = 0
    End Try
End Sub

    ''' <summary>
    ''' Vergleicht die Eigenschaften zweier <see cref='DisplayData'/>-Objekte auf Gleichheit (andere kann auch empty string enthalten). generate from MonitorDescription
    ''' </summary>
    ''' <param name="other">Das zu vergleichende <see cref='DisplayData'/>-Objekt</param>
    ''' <returns>True bei Gleichheit, anderenfalls False</returns>
    Public Function EqualsDisplay(byref other as DisplayData) As boolean
        ' And, not AndAlso, so all four parts are evaluated. Numbers are compared through their
        ' string form, so "01920" and "1920" both end up as "1920" and match.
        Return (DisplayName=other.DisplayName) And _
            (DisplayHeight= other.DisplayHeight) And _
            (DisplayRefreshRate=other.DisplayRefreshRate) And _
            (DisplayWidth=other.DisplayWidth)
    End Function

    ''' <summary>
    ''' Vergleicht die Eigenschaften zweier <see cref='DisplayData'/>-Objekte auf Gleichheit und allen sind nicht empty string. generate from MonitorDescription
    ''' </summary>
    ''' <param name="other">Das zu vergleichende <see cref='DisplayData'/>-Objekt</param>
    ''' <returns>True bei Gleichheit, anderenfalls False</returns>
    Public Function EqualsStrict(byref other as DisplayData) As boolean
        ' Only this object's fields must be non-empty and non-zero. A field that failed to parse
        ' and is 0 makes the result False even when both sides hold the same values.
        Return (DisplayName<>String.Empty) and _
             (DisplayHeight<>0) And _
            (DisplayRefreshRate<>0) And _
            (DisplayWidth<>0) And _
            (DisplayName=other.DisplayName) And _
            (DisplayHeight= other.DisplayHeight) And _
            (DisplayRefreshRate=other.DisplayRefreshRate) And _
            (DisplayWidth=other.DisplayWidth)
    End Function

#End Region
End Class

'http://stackoverflow.com/questions/2980816/vb6-equivalent-for-c-sharp-hashset
Friend Class hashset(Of T)
End Class
