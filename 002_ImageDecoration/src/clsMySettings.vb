''' <summary>
''' Exposes values from My.Settings as shared properties; each setter writes one setting and saves
''' it at once, and the getters return the stored value, normalised in a few cases. The date-format
''' getter returns the stored format or, when only the date is wanted, a date-only counterpart.
''' letLocation narrows values to 1, 2 or 3, and letDefaultForm stores four numeric fields as a
''' single comma-joined string. clsStartup reads and writes letDBValidKey and letReferenceStyle
''' during startup.
''' </summary>
Public Class clsMySettings

    ''' <summary>
    ''' blnDateOnly affects only the getter; the setter stores the value as given.
    ''' </summary>
    Public Shared Property letDateFormat(Optional ByVal blnDateOnly As Boolean = False) As clsCom.g_enmDATE_FORMAT
        Get
            Select Case My.Settings.DateFormat
                ' With blnDateOnly True, formats that include a time part collapse to a date-only
                ' form, for example DATE_NORMAL_ALL becomes DATE_NORMAL, while date-only formats
                ' return unchanged.
                Case clsCom.g_enmDATE_FORMAT.DATE_NORMAL2
                    Return clsCom.g_enmDATE_FORMAT.DATE_NORMAL2

                Case clsCom.g_enmDATE_FORMAT.DATE_NORMAL_ALL
                    If blnDateOnly = True Then
                        Return clsCom.g_enmDATE_FORMAT.DATE_NORMAL
                    Else
                        Return clsCom.g_enmDATE_FORMAT.DATE_NORMAL_ALL
                    End If

                Case clsCom.g_enmDATE_FORMAT.DATE_NORMAL_ALL2
                    If blnDateOnly = True Then
                        Return clsCom.g_enmDATE_FORMAT.DATE_NORMAL2
                    Else
                        Return clsCom.g_enmDATE_FORMAT.DATE_NORMAL_ALL2
                    End If

                Case clsCom.g_enmDATE_FORMAT.DATE_SEIREKI_DATE
                    Return clsCom.g_enmDATE_FORMAT.DATE_SEIREKI_DATE

                Case clsCom.g_enmDATE_FORMAT.DATE_SEIREKI_DATE2
                    If blnDateOnly = True Then
                        Return clsCom.g_enmDATE_FORMAT.DATE_SEIREKI_DATE
                    Else
                        Return clsCom.g_enmDATE_FORMAT.DATE_SEIREKI_DATE2
                    End If

                Case clsCom.g_enmDATE_FORMAT.DATE_TIME
                    Return clsCom.g_enmDATE_FORMAT.DATE_TIME

                Case clsCom.g_enmDATE_FORMAT.DATE_SEIREKI_ALL
                    If blnDateOnly = True Then
                        Return clsCom.g_enmDATE_FORMAT.DATE_SEIREKI_DATE
                    Else
                        Return clsCom.g_enmDATE_FORMAT.DATE_SEIREKI_ALL
                    End If

                Case clsCom.g_enmDATE_FORMAT.DATE_SEIREKI_ALL2
                    ' With blnDateOnly True, both SEIREKI ALL variants and DATE_SEIREKI_DATE2
                    ' reduce to DATE_SEIREKI_DATE.
                    If blnDateOnly = True Then
                        Return clsCom.g_enmDATE_FORMAT.DATE_SEIREKI_DATE
                    Else
                        Return clsCom.g_enmDATE_FORMAT.DATE_SEIREKI_ALL2
                    End If

                Case clsCom.g_enmDATE_FORMAT.DATE_WAREKI_DATE
                    Return clsCom.g_enmDATE_FORMAT.DATE_WAREKI_DATE

                Case clsCom.g_enmDATE_FORMAT.DATE_WAREKI_DATE2
                    If blnDateOnly = True Then
                        Return clsCom.g_enmDATE_FORMAT.DATE_WAREKI_DATE
                    Else
                        Return clsCom.g_enmDATE_FORMAT.DATE_WAREKI_DATE2
                    End If

                Case clsCom.g_enmDATE_FORMAT.DATE_WAREKI_ALL
                    If blnDateOnly = True Then
                        Return clsCom.g_enmDATE_FORMAT.DATE_WAREKI_DATE
                    Else
                        Return clsCom.g_enmDATE_FORMAT.DATE_WAREKI_ALL
                    End If

                Case clsCom.g_enmDATE_FORMAT.DATE_WAREKI_ALL2
                    If blnDateOnly = True Then
                        Return clsCom.g_enmDATE_FORMAT.DATE_WAREKI_DATE
                    Else
                        Return clsCom.g_enmDATE_FORMAT.DATE_WAREKI_ALL2
                    End If

                Case clsCom.g_enmDATE_FORMAT.DATE_NUM
                    Return clsCom.g_enmDATE_FORMAT.DATE_NUM

                Case clsCom.g_enmDATE_FORMAT.DATE_NUM2
                    If blnDateOnly = True Then
                        Return clsCom.g_enmDATE_FORMAT.DATE_NUM
                    Else
                        Return clsCom.g_enmDATE_FORMAT.DATE_NUM2
                    End If
            End Select
            ' Any stored value not listed above, including DATE_NORMAL itself, falls back to
            ' DATE_NORMAL.
            Return clsCom.g_enmDATE_FORMAT.DATE_NORMAL
        End Get
        Set(ByVal value As clsCom.g_enmDATE_FORMAT)
            My.Settings.DateFormat = value
            ' Saving on each assignment persists the change immediately instead of only when the
            ' application exits.
            My.Settings.Save()
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so the property is Object and values reach My.Settings through
    ''' implicit conversion.
    ''' </summary>
    Public Shared Property letDataBaseFile()
        Get
            Return My.Settings.DataBaseFile
        End Get
        Set(ByVal value)
            My.Settings.DataBaseFile = value
            My.Settings.Save()
        End Set
    End Property

    ''' <summary>
    ''' Same untyped get-and-save pattern as letDataBaseFile.
    ''' </summary>
    Public Shared Property letDBEncKey()
        Get
            Return My.Settings.DBEncKey
        End Get
        Set(ByVal value)
            My.Settings.DBEncKey = value
            My.Settings.Save()
        End Set
    End Property

    Public Shared Property letOneIndiKey()
        Get
            Return My.Settings.OneIndiKey
        End Get
        Set(ByVal value)
            My.Settings.OneIndiKey = value
            My.Settings.Save()
        End Set
    End Property

    ''' <summary>
    ''' clsStartup looks for a t_application row whose item8 equals this value; an empty value makes
    ''' that database check fail.
    ''' </summary>
    Public Shared Property letDBValidKey()
        Get
            Return My.Settings.DBValidKey
        End Get
        Set(ByVal value)
            My.Settings.DBValidKey = value
            My.Settings.Save()
        End Set
    End Property

    ''' <summary>
    ''' clsStartup sets this False at the start and at the end of a normal startup, and True when
    ''' startup falls back to reference mode.
    ''' </summary>
    Friend Shared Property letReferenceStyle As Boolean
        Get
            Return My.Settings.ReferenceStyle
        End Get
        Set(value As Boolean)
            My.Settings.ReferenceStyle = value
            My.Settings.Save()
        End Set
    End Property

    Public Shared Property letLoadImage As Boolean
        Get
            Return My.Settings.LoadImage
        End Get
        Set(value As Boolean)
            My.Settings.LoadImage = value
            My.Settings.Save()
        End Set
    End Property

    Public Shared Property letLocation As Integer
        Get
            ' Only 2 and 3 pass through; any other stored value reads as 1, so saving 5 reads back
            ' as 1, while the setter stores the number unchecked.
            Select Case My.Settings.Location
                Case 2
                    Return 2
                Case 3
                    Return 3
            End Select
            Return 1
        End Get
        Set(value As Integer)
            My.Settings.Location = value
            My.Settings.Save()
        End Set
    End Property

    Public Shared Property letStampLocation As Boolean
        Get
            Return My.Settings.StampLocation
        End Get
        Set(value As Boolean)
            My.Settings.StampLocation = value
            My.Settings.Save()
        End Set
    End Property

    ''' <summary>
    ''' Returns the array only when the stored text splits into exactly four numeric parts, e.g.
    ''' "10,20,300,200"; an empty string, three parts or "10,a,300,200" gives Nothing.
    ''' </summary>
    Public Shared Property letDefaultForm() As String()
        Get
            Dim blnStyle As Boolean = False
            Dim strTemp As String = My.Settings.DefaultForm
            Dim strRet As String() = Nothing
            If strTemp <> "" Then
                strRet = Split(strTemp, ",")
                If strRet.Length = 4 Then
                    ' blnStyle ends True only if every element is numeric, because the first
                    ' failure resets it and leaves the loop.
                    For Each check In strRet
                        If IsNumeric(check) = True Then
                            blnStyle = True
                        Else
                            blnStyle = False
                            Exit For
                        End If
                    Next
                End If
            End If
            If blnStyle = True Then
                Return strRet
            Else
                Return Nothing
            End If
        End Get
        Set(value As String())
            Dim strTemp As String = ""
            ' Elements are joined with commas without checking count or content, so validation
            ' happens only when the value is read back.
            For Each v In value
                If strTemp <> "" Then strTemp += ","
                strTemp += v
            Next
            My.Settings.DefaultForm = strTemp
            My.Settings.Save()
        End Set
    End Property

End Class
