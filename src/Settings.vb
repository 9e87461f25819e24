Imports System.Data

''' <summary>
''' Typed DataSet for frmAlert's settings file: one table, Main, whose first row holds the stored
''' credentials (encrypted), proxy and alert preferences. ReadXml/WriteXml with IgnoreSchema
''' round-trip the file as &lt;Settings&gt;&lt;Main&gt;&lt;Column&gt;value&lt;/Column&gt;...&lt;/Main&gt;&lt;/Settings&gt;.
''' Text columns are String, numbers Integer; reading a null column throws, so callers check
''' IsXNull first.
''' </summary>
Public Class Settings
    Inherits DataSet

    ''' <summary>
    ''' The single table of this DataSet. The constructor creates it and adds it to Tables, so the
    ''' Main property and the DataSet's own table collection refer to the same object, and ReadXml
    ''' fills the rows that the property exposes.
    ''' </summary>
    Private ReadOnly _main As MainDataTable

    ''' <summary>
    ''' The DataSet name is the root element that WriteXml writes. The table must already be in
    ''' Tables before ReadXml with IgnoreSchema runs, because that mode loads data only into tables
    ''' and columns that already exist and skips any other elements.
    ''' </summary>
    Public Sub New()
        MyBase.New("Settings")
        _main = New MainDataTable()
        Tables.Add(_main)
    End Sub

    Public ReadOnly Property Main As MainDataTable
        Get
            Return _main
        End Get
    End Property

    ''' <summary>
    ''' Columns are declared by name in the constructor. Each name must match its element name in
    ''' the file, since the XML is mapped by name; a renamed column would come back DBNull after a
    ''' read.
    ''' </summary>
    Public Class MainDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Main")
            Columns.Add("Username", GetType(String))
            Columns.Add("Password", GetType(String))
            ' RememberME and LogOFFTime are text columns, so a flag or a minute count stored in
            ' them reaches callers as a String that the caller must convert.
            Columns.Add("RememberME", GetType(String))
            Columns.Add("LogOFFTime", GetType(String))
            Columns.Add("ProxyUserName", GetType(String))
            Columns.Add("ProxyPassword", GetType(String))
            Columns.Add("ProxyDomain", GetType(String))
            Columns.Add("ProxyPort", GetType(String))
            Columns.Add("ProxyIP1", GetType(String))
            Columns.Add("ProxyIP2", GetType(String))
            Columns.Add("ProxyIP3", GetType(String))
            Columns.Add("ProxyIP4", GetType(String))
            ' From here on the columns are Integer. The typed getters for these columns unbox the
            ' value with CInt.
            Columns.Add("SpeechSpeaker", GetType(Integer))
            Columns.Add("AlertType", GetType(Integer))
            Columns.Add("ShowStats", GetType(Integer))
            Columns.Add("NewVisitorAlert", GetType(Integer))
            Columns.Add("NewTicketAlert", GetType(Integer))
            Columns.Add("AutoOnline", GetType(Integer))
        End Sub

        ''' <summary>
        ''' NewRow builds the row through NewRowFromBuilder, so this cast always gets a MainRow. The
        ''' new row's columns are DBNull, and the row is not yet in Rows until AddMainRow is called.
        ''' </summary>
        Public Function NewMainRow() As MainRow
            Return CType(NewRow(), MainRow)
        End Function

        ''' <summary>
        ''' Adds a row from NewMainRow to Rows. Adding the same row a second time throws, which is
        ''' standard DataRowCollection behaviour.
        ''' </summary>
        Public Sub AddMainRow(row As MainRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Makes every row of this table, including those ReadXml loads, a MainRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New MainRow(builder)
        End Function

        ''' <summary>
        ''' Names the same row type as NewRowFromBuilder. DataTable uses it for the typed row arrays
        ''' it creates, so the two overrides must stay in step.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(MainRow)
        End Function
    End Class

    Public Class MainRow
        Inherits DataRow

        ''' <summary>
        ''' Friend, so MainRow cannot be built outside this assembly. Rows come only through
        ''' NewRowFromBuilder with a builder that the table supplies.
        ''' </summary>
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' Each typed getter is a CStr or CInt on the column value. A DBNull column throws
        ''' InvalidCastException, which is why callers test IsUsernameNull and its siblings first.
        ''' The value comes back exactly as stored; this row neither encrypts nor decrypts anything.
        ''' </summary>
        Public Property Username As String
            Get
                Return CStr(Me("Username"))
            End Get
            Set(value As String)
                Me("Username") = value
            End Set
        End Property

        Public Property Password As String
            Get
                Return CStr(Me("Password"))
            End Get
            Set(value As String)
                Me("Password") = value
            End Set
        End Property

        Public Property RememberME As String
            Get
                Return CStr(Me("RememberME"))
            End Get
            Set(value As String)
                Me("RememberME") = value
            End Set
        End Property

        ''' <summary>
        ''' The value is text, while Main.iLogOFFTime is an Integer of idle minutes, with -1 meaning
        ''' never. A caller that copies it across must convert it: "30" gives 30, and non-numeric
        ''' text fails the conversion.
        ''' </summary>
        Public Property LogOFFTime As String
            Get
                Return CStr(Me("LogOFFTime"))
            End Get
            Set(value As String)
                Me("LogOFFTime") = value
            End Set
        End Property

        Public Property ProxyUserName As String
            Get
                Return CStr(Me("ProxyUserName"))
            End Get
            Set(value As String)
                Me("ProxyUserName") = value
            End Set
        End Property

        ''' <summary>
        ''' Like every setter here, it writes the value into the row unchanged. Trimming, encryption
        ''' and checks are left to the callers.
        ''' </summary>
        Public Property ProxyPassword As String
            Get
                Return CStr(Me("ProxyPassword"))
            End Get
            Set(value As String)
                Me("ProxyPassword") = value
            End Set
        End Property

        Public Property ProxyDomain As String
            Get
                Return CStr(Me("ProxyDomain"))
            End Get
            Set(value As String)
                Me("ProxyDomain") = value
            End Set
        End Property

        Public Property ProxyPort As String
            Get
                Return CStr(Me("ProxyPort"))
            End Get
            Set(value As String)
                Me("ProxyPort") = value
            End Set
        End Property

        Public Property ProxyIP1 As String
            Get
                Return CStr(Me("ProxyIP1"))
            End Get
            Set(value As String)
                Me("ProxyIP1") = value
            End Set
        End Property

        Public Property ProxyIP2 As String
            Get
                Return CStr(Me("ProxyIP2"))
            End Get
            Set(value As String)
                Me("ProxyIP2") = value
            End Set
        End Property

        Public Property ProxyIP3 As String
            Get
                Return CStr(Me("ProxyIP3"))
            End Get
            Set(value As String)
                Me("ProxyIP3") = value
            End Set
        End Property

        Public Property ProxyIP4 As String
            Get
                Return CStr(Me("ProxyIP4"))
            End Get
            Set(value As String)
                Me("ProxyIP4") = value
            End Set
        End Property

        Public Property SpeechSpeaker As Integer
            Get
                Return CInt(Me("SpeechSpeaker"))
            End Get
            Set(value As Integer)
                Me("SpeechSpeaker") = value
            End Set
        End Property

        ''' <summary>
        ''' Holds the Main.AlertType values 0 (Sound), 1 (Voice) and 2 (Mute). Casting an Integer to
        ''' the enum never fails, so a stored 5 would come back as an AlertType with no named
        ''' member.
        ''' </summary>
        Public Property AlertType As Integer
            Get
                Return CInt(Me("AlertType"))
            End Get
            Set(value As Integer)
                Me("AlertType") = value
            End Set
        End Property

        Public Property ShowStats As Integer
            Get
                Return CInt(Me("ShowStats"))
            End Get
            Set(value As Integer)
                Me("ShowStats") = value
            End Set
        End Property

        ''' <summary>
        ''' ShowStats, NewVisitorAlert, NewTicketAlert and AutoOnline correspond to Main's globals
        ''' of the same names, which use 0 for off and -1 for on. Nothing in this row restricts the
        ''' value to those two.
        ''' </summary>
        Public Property NewVisitorAlert As Integer
            Get
                Return CInt(Me("NewVisitorAlert"))
            End Get
            Set(value As Integer)
                Me("NewVisitorAlert") = value
            End Set
        End Property

        Public Property NewTicketAlert As Integer
            Get
                Return CInt(Me("NewTicketAlert"))
            End Get
            Set(value As Integer)
                Me("NewTicketAlert") = value
            End Set
        End Property

        Public Property AutoOnline As Integer
            Get
                Return CInt(Me("AutoOnline"))
            End Get
            Set(value As Integer)
                Me("AutoOnline") = value
            End Set
        End Property

        ''' <summary>
        ''' IsNull is true when the column holds DBNull. After ReadXml, any column with no element
        ''' in the file's Main row stays DBNull. For example, a file containing only a Username
        ''' element makes IsPasswordNull return True.
        ''' </summary>
        Public Function IsUsernameNull() As Boolean
            Return IsNull("Username")
        End Function

        Public Function IsPasswordNull() As Boolean
            Return IsNull("Password")
        End Function

        Public Function IsRememberMENull() As Boolean
            Return IsNull("RememberME")
        End Function

        Public Function IsLogOFFTimeNull() As Boolean
            Return IsNull("LogOFFTime")
        End Function

        Public Function IsProxyUserNameNull() As Boolean
            Return IsNull("ProxyUserName")
        End Function

        ''' <summary>
        ''' The null check of ProxyPassword; frmAlert calls it by this name.
        ''' </summary>
        Public Function IsProxyPassword() As Boolean
            Return IsNull("ProxyPassword")
        End Function

        Public Function IsProxyDomainNull() As Boolean
            Return IsNull("ProxyDomain")
        End Function

        Public Function IsProxyPortNull() As Boolean
            Return IsNull("ProxyPort")
        End Function

        Public Function IsProxyIP1Null() As Boolean
            Return IsNull("ProxyIP1")
        End Function

        Public Function IsProxyIP2Null() As Boolean
            Return IsNull("ProxyIP2")
        End Function

        Public Function IsProxyIP3Null() As Boolean
            Return IsNull("ProxyIP3")
        End Function

        Public Function IsProxyIP4Null() As Boolean
            Return IsNull("ProxyIP4")
        End Function

        Public Function IsSpeechSpeakerNull() As Boolean
            Return IsNull("SpeechSpeaker")
        End Function

        Public Function IsAlertTypeNull() As Boolean
            Return IsNull("AlertType")
        End Function

        Public Function IsShowStatsNull() As Boolean
            Return IsNull("ShowStats")
        End Function

        Public Function IsNewVisitorAlertNull() As Boolean
            Return IsNull("NewVisitorAlert")
        End Function

        Public Function IsNewTicketAlertNull() As Boolean
            Return IsNull("NewTicketAlert")
        End Function

        Public Function IsAutoOnlineNull() As Boolean
            Return IsNull("AutoOnline")
        End Function

        ''' <summary>
        ''' Writing DBNull makes WriteXml leave this column's element out of the file. The next
        ''' ReadXml therefore finds the column null again rather than empty.
        ''' </summary>
        Public Sub SetUsernameNull()
            Me("Username") = Convert.DBNull
        End Sub

        Public Sub SetPasswordNull()
            Me("Password") = Convert.DBNull
        End Sub

        Public Sub SetRememberMENull()
            Me("RememberME") = Convert.DBNull
        End Sub

        Public Sub SetLogOFFTimeNull()
            Me("LogOFFTime") = Convert.DBNull
        End Sub

        Public Sub SetProxyUserNameNull()
            Me("ProxyUserName") = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Pairs with IsProxyPassword, the null check for this column, which has no Null suffix in
        ''' its name.
        ''' </summary>
        Public Sub SetProxyPasswordNull()
            Me("ProxyPassword") = Convert.DBNull
        End Sub

        Public Sub SetProxyDomainNull()
            Me("ProxyDomain") = Convert.DBNull
        End Sub

        Public Sub SetProxyPortNull()
            Me("ProxyPort") = Convert.DBNull
        End Sub

        Public Sub SetProxyIP1Null()
            Me("ProxyIP1") = Convert.DBNull
        End Sub

        Public Sub SetProxyIP2Null()
            Me("ProxyIP2") = Convert.DBNull
        End Sub

        Public Sub SetProxyIP3Null()
            Me("ProxyIP3") = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Only the text columns have SetXNull methods. An Integer column such as AlertType is
        ''' cleared by assigning Convert.DBNull through the row indexer, because its typed setter
        ''' accepts only an Integer.
        ''' </summary>
        Public Sub SetProxyIP4Null()
            Me("ProxyIP4") = Convert.DBNull
        End Sub
    End Class

End Class
