' Keeps one shared, lazily built table of time zones and lets callers list every entry or find one
' by name. Both public lookups check the shared list first and build it on first use, so no setup
' call is needed beforehand. Each entry holds a name, a display text and an index given at
' construction. Only the constructor writes those values. Callers receive the shared entry objects
' themselves, which is why the objects are read-only.
Imports System.Collections.Generic

Namespace GuestCustomization

#Region "Information"

'############################################################'
'
'	CLASS TimeZoneSpecification
'
'   Description:
'       Represents the individual time zones that the system
'       supports. 
'
'############################################################'

#End Region

    ''' <summary>
    ''' Represents the individual time zones that the system supports.
    ''' There is no need for user code to create instances of this
    ''' class.  The only instances carried by the system are those
    ''' constructed during initialization of the type.
    ''' </summary>
    Public Class TimeZoneSpecification

        ''' <summary>
        '''  Constants identifying the time zones supported
        ''' </summary>
        ''' <value></value>
        ''' <remarks>Index, timezone name, name to display</remarks>
        Private Shared m_TimeZoneList As Generic.List(Of TimeZoneSpecification)
        ''' <summary>
        ''' Returns every entry in table order, building the table first if needed. ToArray hands
        ''' the caller a new array, so reordering or clearing it leaves the shared list untouched.
        ''' The elements are still the shared instances.
        ''' </summary>
        Public Shared Function GetTimeZones() As TimeZoneSpecification()

            ' A list that is Nothing is what marks the table as not yet built.
            If m_TimeZoneList Is Nothing Then

                InitializeClass()

            End If

            ' The list is non-null here because InitializeClass assigns it before returning.
            Return m_TimeZoneList.ToArray

        End Function
        ''' <summary>
        ''' Finds the entry whose Name equals the given text by scanning the table in insertion
        ''' order. Only Name is matched, not DisplayName or Index. For example, "Tokyo Standard
        ''' Time" returns the entry with index 235, while "(GMT+09:00) Osaka, Sapporo, Tokyo"
        ''' returns Nothing.
        ''' </summary>
        Public Shared Function GetTimeZone(ByVal name As String) As TimeZoneSpecification

            ' Stays Nothing when no entry matches, so callers must check the result. This includes
            ' a null or empty name, since no entry has an empty Name.
            Dim tmp As TimeZoneSpecification = Nothing

            If m_TimeZoneList Is Nothing Then

                InitializeClass()

            End If

            ' The loop exits on the first match, so if a duplicate name were ever added, the
            ' earlier entry would win.
            For Each z As TimeZoneSpecification In m_TimeZoneList

                ' Uses the Visual Basic = string comparison, whose case handling follows the
                ' project's Option Compare setting.
                If z.Name = name Then
                    tmp = z
                    Exit For
                End If

            Next

            Return tmp

        End Function

        ''' <summary>
        ''' Fills a local list and assigns it to the shared field only at the end. As a result,
        ''' m_TimeZoneList stays Nothing until the table is complete, and the null checks in the
        ''' lookups never see a half-filled list.
        ''' </summary>
        Private Shared Sub InitializeClass()
            Dim tmpList As New Generic.List(Of TimeZoneSpecification)
            ' Arguments are name, display text and index. The index is stored as given and is not
            ' the entry's position in the list: this first entry has index 90, while the last one
            ' has 0.
            tmpList.Add(New TimeZoneSpecification("Greenwich Standard Time", "(GMT) Casablanca, Monrovia", 90))
            tmpList.Add(New TimeZoneSpecification("GMT Standard Time", "(GMT) Greenwich Mean Time : Dublin, Edinburgh, Lisbon, London", 85))
            tmpList.Add(New TimeZoneSpecification("W. Europe Standard Time", "(GMT+01:00) Amsterdam, Berlin, Bern, Rome, Stockholm, Vienna", 110))
            tmpList.Add(New TimeZoneSpecification("Central Europe Standard Time", "(GMT+01:00) Belgrade, Bratislava, Budapest, Ljubljana, Prague", 95))
            tmpList.Add(New TimeZoneSpecification("Romance Standard Time", "(GMT+01:00) Brussels, Copenhagen, Madrid, Paris", 105))
            tmpList.Add(New TimeZoneSpecification("Central European Standard Time", "(GMT+01:00) Sarajevo, Skopje, Warsaw, Zagreb", 100))
            tmpList.Add(New TimeZoneSpecification("W. Central Africa Standard Time", "(GMT+01:00) West Central Africa", 113))
            tmpList.Add(New TimeZoneSpecification("GTB Standard Time", "(GMT+02:00) Athens, Istanbul, Minsk", 130))
            tmpList.Add(New TimeZoneSpecification("E. Europe Standard Time", "(GMT+02:00) Bucharest", 115))
            tmpList.Add(New TimeZoneSpecification("Egypt Standard Time", "(GMT+02:00) Cairo", 120))
            tmpList.Add(New TimeZoneSpecification("South Africa Standard Time", "(GMT+02:00) Harare, Pretoria", 140))
            tmpList.Add(New TimeZoneSpecification("FLE Standard Time", "(GMT+02:00) Helsinki, Kyiv, Riga, Sofia, Tallinn, Vilnius", 125))
            tmpList.Add(New TimeZoneSpecification("Israel Standard Time", "(GMT+02:00) Jerusalem", 135))
            tmpList.Add(New TimeZoneSpecification("Arabic Standard Time", "(GMT+03:00) Baghdad", 158))
            tmpList.Add(New TimeZoneSpecification("Arab Standard Time", "(GMT+03:00) Kuwait, Riyadh", 150))
            tmpList.Add(New TimeZoneSpecification("Russian Standard Time", "(GMT+03:00) Moscow, St. Petersburg, Volgograd", 145))
            tmpList.Add(New TimeZoneSpecification("E. Africa Standard Time", "(GMT+03:00) Nairobi", 155))
            tmpList.Add(New TimeZoneSpecification("Iran Standard Time", "(GMT+03:30) Tehran", 160))
            tmpList.Add(New TimeZoneSpecification("Arabian Standard Time", "(GMT+04:00) Abu Dhabi, Muscat", 165))
            tmpList.Add(New TimeZoneSpecification("Caucasus Standard Time", "(GMT+04:00) Baku, Tbilisi, Yerevan", 170))
            tmpList.Add(New TimeZoneSpecification("Afghanistan Standard Time", "(GMT+04:30) Kabul", 175))
            tmpList.Add(New TimeZoneSpecification("Ekaterinburg Standard Time", "(GMT+05:00) Ekaterinburg", 180))
            tmpList.Add(New TimeZoneSpecification("West Asia Standard Time", "(GMT+05:00) Islamabad, Karachi, Tashkent", 185))
            tmpList.Add(New TimeZoneSpecification("India Standard Time", "(GMT+05:30) Chennai, Kolkata, Mumbai, New Delhi", 190))
            tmpList.Add(New TimeZoneSpecification("Nepal Standard Time", "(GMT+05:45) Kathmandu", 193))
            tmpList.Add(New TimeZoneSpecification("N. Central Asia Standard Time", "(GMT+06:00) Almaty, Novosibirsk", 201))
            tmpList.Add(New TimeZoneSpecification("Central Asia Standard Time", "(GMT+06:00) Astana, Dhaka", 195))
            tmpList.Add(New TimeZoneSpecification("Sri Lanka Standard Time", "(GMT+06:00) Sri Jayawardenepura", 200))
            tmpList.Add(New TimeZoneSpecification("Myanmar Standard Time", "(GMT+06:30) Rangoon", 203))
            tmpList.Add(New TimeZoneSpecification("SE Asia Standard Time", "(GMT+07:00) Bangkok, Hanoi, Jakarta", 205))
            tmpList.Add(New TimeZoneSpecification("North Asia Standard Time", "(GMT+07:00) Krasnoyarsk", 207))
            tmpList.Add(New TimeZoneSpecification("China Standard Time", "(GMT+08:00) Beijing, Chongqing, Hong Kong, Urumqi", 210))
            tmpList.Add(New TimeZoneSpecification("North Asia East Standard Time", "(GMT+08:00) Irkutsk, Ulaan Bataar", 227))
            tmpList.Add(New TimeZoneSpecification("Singapore Standard Time", "(GMT+08:00) Kuala Lumpur, Singapore", 215))
            tmpList.Add(New TimeZoneSpecification("W. Australia Standard Time", "(GMT+08:00) Perth", 225))
            tmpList.Add(New TimeZoneSpecification("Taipei Standard Time", "(GMT+08:00) Taipei", 220))
            tmpList.Add(New TimeZoneSpecification("Tokyo Standard Time", "(GMT+09:00) Osaka, Sapporo, Tokyo", 235))
            tmpList.Add(New TimeZoneSpecification("Korea Standard Time", "(GMT+09:00) Seoul", 230))
            tmpList.Add(New TimeZoneSpecification("Yakutsk Standard Time", "(GMT+09:00) Yakutsk", 240))
            tmpList.Add(New TimeZoneSpecification("Cen. Australia Standard Time", "(GMT+09:30) Adelaide", 250))
            tmpList.Add(New TimeZoneSpecification("AUS Central Standard Time", "(GMT+09:30) Darwin", 245))
            tmpList.Add(New TimeZoneSpecification("E. Australia Standard Time", "(GMT+10:00) Brisbane", 260))
            tmpList.Add(New TimeZoneSpecification("AUS Eastern Standard Time", "(GMT+10:00) Canberra, Melbourne, Sydney", 255))
            tmpList.Add(New TimeZoneSpecification("West Pacific Standard Time", "(GMT+10:00) Guam, Port Moresby", 275))
            tmpList.Add(New TimeZoneSpecification("Tasmania Standard Time", "(GMT+10:00) Hobart", 265))
            tmpList.Add(New TimeZoneSpecification("Vladivostok Standard Time", "(GMT+10:00) Vladivostok", 270))
            tmpList.Add(New TimeZoneSpecification("Central Pacific Standard Time", "(GMT+11:00) Magadan, Solomon Is., New Caledonia", 280))
            tmpList.Add(New TimeZoneSpecification("New Zealand Standard Time", "(GMT+12:00) Auckland, Wellington", 290))
            tmpList.Add(New TimeZoneSpecification("Fiji Standard Time", "(GMT+12:00) Fiji, Kamchatka, Marshall Is.", 285))
            tmpList.Add(New TimeZoneSpecification("Tonga Standard Time", "(GMT+13:00) Nuku'alofa", 300))
            ' The entries above run from GMT eastward to GMT+13:00. From here the display texts go
            ' west, from GMT-01:00 down to GMT-12:00. List order therefore follows these texts,
            ' not ascending index.
            tmpList.Add(New TimeZoneSpecification("Azores Standard Time", "(GMT-01:00) Azores", 80))
            tmpList.Add(New TimeZoneSpecification("Cape Verde Standard Time", "(GMT-01:00) Cape Verde Is.", 83))
            tmpList.Add(New TimeZoneSpecification("Mid-Atlantic Standard Time", "(GMT-02:00) Mid-Atlantic", 75))
            tmpList.Add(New TimeZoneSpecification("E. South America Standard Time", "(GMT-03:00) Brasilia", 65))
            tmpList.Add(New TimeZoneSpecification("SA Eastern Standard Time", "(GMT-03:00) Buenos Aires, Georgetown", 70))
            tmpList.Add(New TimeZoneSpecification("Greenland Standard Time", "(GMT-03:00) Greenland", 73))
            tmpList.Add(New TimeZoneSpecification("Newfoundland Standard Time", "(GMT-03:30) Newfoundland", 60))
            tmpList.Add(New TimeZoneSpecification("Atlantic Standard Time", "(GMT-04:00) Atlantic Time (Canada)", 50))
            tmpList.Add(New TimeZoneSpecification("SA Western Standard Time", "(GMT-04:00) Caracas, La Paz", 55))
            tmpList.Add(New TimeZoneSpecification("Pacific SA Standard Time", "(GMT-04:00) Santiago", 56))
            tmpList.Add(New TimeZoneSpecification("SA Pacific Standard Time", "(GMT-05:00) Bogota, Lima, Quito", 45))
            tmpList.Add(New TimeZoneSpecification("Eastern Standard Time", "(GMT-05:00) Eastern Time (US and Canada)", 35))
            tmpList.Add(New TimeZoneSpecification("US Eastern Standard Time", "(GMT-05:00) Indiana (East)", 40))
            tmpList.Add(New TimeZoneSpecification("Central America Standard Time", "(GMT-06:00) Central America", 33))
            tmpList.Add(New TimeZoneSpecification("Central Standard Time", "(GMT-06:00) Central Time (US, Canada)", 20))
            tmpList.Add(New TimeZoneSpecification("Mexico Standard Time", "(GMT-06:00) Guadalajara, Mexico City, Monterrey - Old", 30))
            tmpList.Add(New TimeZoneSpecification("Canada Central Standard Time", "(GMT-06:00) Saskatchewan", 25))
            tmpList.Add(New TimeZoneSpecification("US Mountain Standard Time", "(GMT-07:00) Arizona", 15))
            ' This name must stay distinct from "Mexico Standard Time" above, because GetTimeZone
            ' returns the first entry whose Name matches.
            tmpList.Add(New TimeZoneSpecification("Mexico Standard Time 2", "(GMT-07:00) Chihuahua, La Paz, Mazatlan - Old", 13))
            tmpList.Add(New TimeZoneSpecification("Mountain Standard Time", "(GMT-07:00) Mountain Time (US, Canada)", 10))
            tmpList.Add(New TimeZoneSpecification("Pacific Standard Time", "(GMT-08:00) Pacific Time (US, Canada), Tijuana", 4))
            tmpList.Add(New TimeZoneSpecification("Alaskan Standard Time", "(GMT-09:00) Alaska", 3))
            tmpList.Add(New TimeZoneSpecification("Hawaiian Standard Time", "(GMT-10:00) Hawaii", 2))
            tmpList.Add(New TimeZoneSpecification("Samoa Standard Time", "(GMT-11:00) Midway Island, Samoa", 1))
            tmpList.Add(New TimeZoneSpecification("Dateline Standard Time", "(GMT-12:00) International Date Line West", 0))
            ' After this assignment, later calls skip initialization. The 75 entries added above
            ' are then the only ones either lookup can return.
            m_TimeZoneList = tmpList
        End Sub

        ''' <summary>
        ''' Holds the index passed to the constructor. It is not looked up anywhere in this class.
        ''' </summary>
        Private m_Index As Integer
        Public ReadOnly Property Index() As Integer
            Get
                Return m_Index
            End Get
        End Property

        ''' <summary>
        ''' Holds the key that GetTimeZone compares against.
        ''' </summary>
        Private m_Name As String
        Public ReadOnly Property Name() As String
            Get
                Return m_Name
            End Get
        End Property

        ''' <summary>
        ''' Holds the text with the GMT offset prefix. It is only exposed, never used for lookup.
        ''' </summary>
        Private m_DisplayName As String
        Public ReadOnly Property DisplayName() As String
            Get
                Return m_DisplayName
            End Get
        End Property

        ''' <summary>
        ''' Initializes a new <see cref="TimeZoneSpecification"/>
        ''' with the specified name, display name and index.
        ''' </summary>
        ''' <param name="name"></param>
        ''' <param name="displayName">The display name to set on this value</param>
        ''' <param name="index">The index to set on this value</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal name As String, ByVal displayName As String, ByVal index As Integer)
            ' Stores the values without validation, so a null name or a repeated index is
            ' accepted. The constructor is public, but instances made outside InitializeClass are
            ' not added to the shared table, so neither lookup returns them.
            m_Index = index
            m_Name = name
            m_DisplayName = displayName
        End Sub

    End Class

End Namespace
