Imports System.Configuration
Imports System.IO
Imports System.Xml

'
' Shared page class of the administration site: the common functions, the state of the current
' request and the classes that every page uses.
'
Partial Public Class AspNetMaker9_Travel_System_Centralized
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' The project name is both the name of the connection string in the configuration and the
    ''' prefix of the session keys below.
    ''' </summary>
    Public Const EW_PROJECT_NAME As String = "Travel_System_Centralized"
    Public Const EW_CLIENT_VALIDATE As Boolean = True
    Public Const EW_DATATYPE_NUMBER As Integer = 3
    Public Const EW_DATATYPE_DATE As Integer = 5
    Public Const EW_DATATYPE_STRING As Integer = 200
    Public Const EW_DATATYPE_BOOLEAN As Integer = 11
    ''' <summary>
    ''' Session keys are built from the project name. For example, EW_SESSION_USER_ID is
    ''' "Travel_System_Centralized_Status_UserID".
    ''' </summary>
    Public Const EW_SESSION_STATUS As String = EW_PROJECT_NAME & "_Status"
    Public Const EW_SESSION_USER_NAME As String = EW_SESSION_STATUS & "_UserName"
    Public Const EW_SESSION_USER_ID As String = EW_SESSION_STATUS & "_UserID"
    Public Const EW_SESSION_USER_LEVEL_ID As String = EW_SESSION_STATUS & "_UserLevel"
    ''' <summary>
    ''' The last URL key hangs off the project name directly, not off the _Status key.
    ''' </summary>
    Public Const EW_SESSION_LAST_URL As String = EW_PROJECT_NAME & "_LastUrl"

    ' Work fields of the page markup
    Public selwrk As String
    Public emptywrk As Boolean
    Public alwrk As ArrayList
    Public odwrk As OrderedDictionary

    ' The compiled string resource of the pages is not part of these sources (see README)
    Protected Shadows Function ReadStringResource() As Object
        Return Nothing
    End Function

    '
    ' State of the current request, reached by the page classes without an instance
    '
    Private Shared Property RequestItem(ByVal name As String) As Object
        Get
            ' Values live in HttpContext.Current.Items under "ew_" plus the name. Each request
            ' therefore has its own set, dropped when the request ends, and outside a request
            ' HttpContext.Current is Nothing and this throws.
            Return HttpContext.Current.Items("ew_" & name)
        End Get
        Set(ByVal v As Object)
            HttpContext.Current.Items("ew_" & name) = v
        End Set
    End Property

    ''' <summary>
    ''' The property is Shared but per request, so pages test it for Nothing and create a cLanguage
    ''' at most once per request.
    ''' </summary>
    Public Shared Property Language() As cLanguage
        Get
            Return CType(RequestItem("Language"), cLanguage)
        End Get
        Set(ByVal v As cLanguage)
            RequestItem("Language") = v
        End Set
    End Property

    Public Shared Property Security() As cAdvancedSecurity
        Get
            Return CType(RequestItem("Security"), cAdvancedSecurity)
        End Get
        Set(ByVal v As cAdvancedSecurity)
            RequestItem("Security") = v
        End Set
    End Property

    ''' <summary>
    ''' One connection per request. Disposing it closes it but leaves the property set.
    ''' </summary>
    Public Shared Property Conn() As cConnection
        Get
            Return CType(RequestItem("Conn"), cConnection)
        End Get
        Set(ByVal v As cConnection)
            RequestItem("Conn") = v
        End Set
    End Property

    Public Shared Property ObjForm() As cFormObj
        Get
            Return CType(RequestItem("ObjForm"), cFormObj)
        End Get
        Set(ByVal v As cFormObj)
            RequestItem("ObjForm") = v
        End Set
    End Property

    Public Shared Property CurrentPage() As AspNetMakerPage
        Get
            Return CType(RequestItem("CurrentPage"), AspNetMakerPage)
        End Get
        Set(ByVal v As AspNetMakerPage)
            RequestItem("CurrentPage") = v
        End Set
    End Property

    Public Shared Property CurrentTable() As cTable
        Get
            Return CType(RequestItem("CurrentTable"), cTable)
        End Get
        Set(ByVal v As cTable)
            RequestItem("CurrentTable") = v
        End Set
    End Property

    Public Shared Property gsFormError() As String
        Get
            ' Convert.ToString turns a missing entry into "", so reading gsFormError never gives
            ' Nothing.
            Return Convert.ToString(RequestItem("FormError"))
        End Get
        Set(ByVal v As String)
            RequestItem("FormError") = v
        End Set
    End Property

    ' Global Page Loading event
    Public Sub Page_Loading()
    End Sub

    ' Global Page Unloaded event
    Public Sub Page_Unloaded()
    End Sub

    '
    ' Common functions
    '
    Public Shared Property ew_Session(ByVal name As String) As Object
        Get
            ' Unlike the request items, session values last across the requests of one user.
            Return HttpContext.Current.Session(name)
        End Get
        Set(ByVal v As Object)
            HttpContext.Current.Session(name) = v
        End Set
    End Property

    Public Shared Function ew_Get(ByVal name As String) As String
        ' A missing query string key gives "" rather than Nothing.
        Return Convert.ToString(HttpContext.Current.Request.QueryString(name))
    End Function

    Public Shared Function ew_Empty(ByVal value As Object) As Boolean
        ' Empty means Nothing, DBNull or a value whose text is "". A single space is not empty.
        Return IsNothing(value) OrElse IsDBNull(value) OrElse Convert.ToString(value) = ""
    End Function

    Public Shared Function ew_NotEmpty(ByVal value As Object) As Boolean
        Return Not ew_Empty(value)
    End Function

    ''' <summary>
    ''' Adding "B" to "A" gives "A&lt;br /&gt;B". An empty addition leaves msg as it is, and an
    ''' empty msg gets no leading break.
    ''' </summary>
    Public Shared Sub ew_AddMessage(ByRef msg As String, ByVal msgtoadd As String)
        If ew_Empty(msgtoadd) Then Exit Sub
        If ew_NotEmpty(msg) Then msg = msg & "<br />"
        msg = msg & msgtoadd
    End Sub

    Public Shared Sub ew_Write(ByVal value As Object)
        HttpContext.Current.Response.Write(Convert.ToString(value))
    End Sub

    Public Shared Function ew_CurrentPage() As String
        ' Only the file name is returned; a request for /Admin/Applicationlist.aspx gives
        ' "Applicationlist.aspx".
        Return Path.GetFileName(HttpContext.Current.Request.FilePath)
    End Function

    Public Shared Sub ew_Header(ByVal cache As Boolean)
        Dim response As HttpResponse = HttpContext.Current.Response
        ' Every page passes False, so responses are marked no-cache. Each call also sets HTML in
        ' UTF-8.
        If Not cache Then response.Cache.SetCacheability(HttpCacheability.NoCache)
        response.ContentType = "text/html"
        response.Charset = "utf-8"
    End Sub

    Public Shared Function ew_AdjustSql(ByVal value As Object) As String
        ' The value is trimmed and single quotes are doubled for use inside a quoted SQL literal:
        ' " O'Hara " becomes "O''Hara".
        Return Convert.ToString(value).Trim().Replace("'", "''")
    End Function

    Public Shared Function ew_HtmlEncode(ByVal value As Object) As String
        Return HttpUtility.HtmlEncode(Convert.ToString(value))
    End Function

    ' Encode a value for a JavaScript string in double quotes
    Public Shared Function ew_JsEncode2(ByVal value As Object) As String
        ' Backslashes are escaped first so the ones added by the later replacements are not
        ' doubled. "</" becomes "<\/" so the text cannot close a script element.
        Return Convert.ToString(value).Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace("</", "<\/")
    End Function

    Public Shared Function ew_BtnCaption(ByVal caption As String) As String
        Return caption
    End Function

    Public Shared Function ew_IsArrayList(ByVal value As Object) As Boolean
        Return TypeOf value Is ArrayList
    End Function

    Public Shared Function ew_SameStr(ByVal v1 As Object, ByVal v2 As Object) As Boolean
        ' The comparison is case-sensitive on trimmed text: " 1 " equals "1", but "TRUE" differs
        ' from "True".
        Return Convert.ToString(v1).Trim() = Convert.ToString(v2).Trim()
    End Function

    Public Shared Function ew_ConvertToInt(ByVal value As Object) As Integer
        Dim i As Integer
        ' Text that does not parse as an Integer gives 0. That covers "", "3.5" and numbers past
        ' the Integer range.
        If Integer.TryParse(Convert.ToString(value), i) Then Return i
        Return 0
    End Function

    ' A flag (bit) as the pages compare it: "1" where it is set, else "0"
    Public Shared Function ew_FlagValue(ByVal value As Object) As String
        ' A bit read as True converts to "True" and gives "1". DBNull, "0" and "yes" all give "0".
        If ew_SameStr(value, "1") OrElse ew_SameStr(value, "True") Then Return "1"
        Return "0"
    End Function

    ' An empty value or a whole number
    Public Shared Function ew_CheckInteger(ByVal value As String) As Boolean
        Dim l As Long
        ' Empty text passes, so required checks are made apart from this, as ValidateForm on the
        ' add page does. Otherwise the trimmed text must parse as a Long: "12" passes, while "1.5"
        ' and "12a" fail.
        Return ew_Empty(value) OrElse Long.TryParse(value.Trim(), l)
    End Function

    Public Shared Function ew_CurrentDateTime() As DateTime
        Return DateTime.Now
    End Function

    ' Date format 11: yyyy/mm/dd hh:mm:ss
    Public Shared Function ew_FormatDateTime(ByVal value As Object, ByVal namedformat As Integer) As Object
        ' namedformat is not used, and a value that is not a date is returned unchanged.
        If ew_Empty(value) OrElse Not IsDate(value) Then Return value
        ' The quoted separators keep "/" and ":" whatever separators the current culture uses.
        Return CDate(value).ToString("yyyy'/'MM'/'dd HH':'mm':'ss")
    End Function

    Public Shared Function ew_UnformatDateTime(ByVal value As Object, ByVal namedformat As Integer) As Object
        Dim dt As DateTime
        ' Two forms are accepted in the invariant culture: the one ew_FormatDateTime writes, and a
        ' date alone. The result uses dashes, and a date alone gets the time 00:00:00.
        If DateTime.TryParseExact(Convert.ToString(value).Trim(), New String() {"yyyy'/'MM'/'dd HH':'mm':'ss", "yyyy'/'MM'/'dd"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dt) Then
            Return dt.ToString("yyyy'-'MM'-'dd HH':'mm':'ss")
        End If
        ' Text in any other form comes back unchanged.
        Return value
    End Function

    ' Attributes as HTML
    Public Shared Function ew_AttributesHtml(ByVal attrs As OrderedDictionary, ByVal custom As String) As String
        Dim sAtt As String = ""
        For Each entry As DictionaryEntry In attrs
            ' Entries with an empty value are left out, and values are HTML-encoded. For example,
            ' class "a" and an empty title, with custom "x", give ' class="a" x'.
            If ew_NotEmpty(entry.Value) Then sAtt = sAtt & " " & Convert.ToString(entry.Key) & "=""" & ew_HtmlEncode(entry.Value) & """"
        Next
        If ew_NotEmpty(custom) Then sAtt = sAtt & " " & custom
        Return sAtt
    End Function

    Public Shared Sub ew_SetAttr(ByVal attrs As OrderedDictionary, ByVal values As String(,))
        ' values holds name/value pairs in its rows. A later pair with the same name overwrites an
        ' earlier one.
        For i As Integer = 0 To values.GetUpperBound(0)
            attrs(values(i, 0)) = values(i, 1)
        Next
    End Sub

    ' Looked-up value of a key (the query's parameter @id); the key itself where no row has it
    Public Shared Function ew_LookupValue(ByVal sql As String, ByVal key As Object) As Object
        Dim params As New OrderedDictionary()
        ' The key is sent as parameter @id, so sql must use @id.
        params("id") = key
        Try
            Dim dr As SqlDataReader = Conn.GetTempDataReader(sql, params)
            ' Only the first column of the first row is read. With no row the key itself comes
            ' back.
            If dr.Read() Then Return dr(0)
            Return key
        Finally
            ' Finally closes the temporary reader on return and on an exception alike.
            Conn.CloseTempDataReader()
        End Try
    End Function

    Public Shared Function CurrentUserID() As Object
        ' Nothing when the session holds no user id.
        Return ew_Session(EW_SESSION_USER_ID)
    End Function

    '
    ' Base class of the page objects
    '
    Public Class AspNetMakerPage
        ''' <summary>
        ''' m_ParentPage is the ASP.NET page whose fields hold the table objects, while m_Page is
        ''' the page object itself.
        ''' </summary>
        Protected m_ParentPage As AspNetMaker9_Travel_System_Centralized
        Protected m_Page As AspNetMakerPage
        Protected m_PageID As String
        Protected m_PageObjName As String
        Protected m_PageObjTypeName As String
        Protected m_TableName As String
        Protected m_Table As cTable

        Public ReadOnly Property ParentPage() As AspNetMaker9_Travel_System_Centralized
            Get
                Return m_ParentPage
            End Get
        End Property

        Public ReadOnly Property TableName() As String
            Get
                Return m_TableName
            End Get
        End Property

        Public ReadOnly Property PageObjName() As String
            Get
                Return m_PageObjName
            End Get
        End Property
    End Class

    '
    ' Connection to the database; the temporary reader has a connection of its own so that it
    ' can be read while the main reader is open
    '
    Public Class cConnection
        Implements IDisposable

        ''' <summary>
        ''' Conn is opened in the constructor. TempConn is opened on the first GetTempDataReader and
        ''' kept until Dispose.
        ''' </summary>
        Public Conn As SqlConnection
        Private TempConn As SqlConnection
        Private TempReader As SqlDataReader

        Public Sub New()
            Conn = OpenConnection()
        End Sub

        Private Shared Function OpenConnection() As SqlConnection
            ' Throws when the configuration has no connection string named after the project.
            Dim c As New SqlConnection(ConfigurationManager.ConnectionStrings(EW_PROJECT_NAME).ConnectionString)
            c.Open()
            Return c
        End Function

        Private Shared Function Command(ByVal sql As String, ByVal c As SqlConnection, ByVal params As OrderedDictionary) As SqlCommand
            Dim cmd As New SqlCommand(sql, c)
            If params IsNot Nothing Then
                For Each entry As DictionaryEntry In params
                    ' Each entry becomes the parameter "@" plus its key. A Nothing value is sent
                    ' as DBNull.Value, because a parameter whose value is null is treated as not
                    ' supplied.
                    cmd.Parameters.AddWithValue("@" & Convert.ToString(entry.Key), If(entry.Value, DBNull.Value))
                Next
            End If
            Return cmd
        End Function

        Public Function GetDataReader(ByVal sql As String) As SqlDataReader
            ' The caller owns this reader. Unless the connection string enables multiple active
            ' result sets, it must be closed before Execute or ExecuteScalar use Conn.
            Return Command(sql, Conn, Nothing).ExecuteReader()
        End Function

        Public Function GetTempDataReader(ByVal sql As String, Optional ByVal params As OrderedDictionary = Nothing) As SqlDataReader
            ' Only one temporary reader exists at a time, and each call closes the previous one. A
            ' caller must therefore finish reading before any other call here, including one made
            ' through GetRows or ew_LookupValue.
            CloseTempDataReader()
            If TempConn Is Nothing Then TempConn = OpenConnection()
            TempReader = Command(sql, TempConn, params).ExecuteReader()
            Return TempReader
        End Function

        Public Sub CloseTempDataReader()
            If TempReader IsNot Nothing Then TempReader.Close()
            TempReader = Nothing
        End Sub

        Public Function GetRow(ByVal dr As SqlDataReader) As OrderedDictionary
            Dim row As New OrderedDictionary()
            ' Keys are column names, so with duplicate names the last column wins.
            For i As Integer = 0 To dr.FieldCount - 1
                row(dr.GetName(i)) = dr.GetValue(i)
            Next
            Return row
        End Function

        Public Function GetRows(ByVal sql As String, Optional ByVal params As OrderedDictionary = Nothing) As ArrayList
            Dim rows As New ArrayList()
            Try
                ' Every row is read into memory. The temporary reader is closed in Finally, even
                ' on error.
                Dim dr As SqlDataReader = GetTempDataReader(sql, params)
                While dr.Read()
                    rows.Add(GetRow(dr))
                End While
            Finally
                CloseTempDataReader()
            End Try
            Return rows
        End Function

        ' Run a statement with parameters, return the number of rows affected
        Public Function Execute(ByVal sql As String, ByVal params As OrderedDictionary) As Integer
            ' The count comes from ExecuteNonQuery, so it is -1 where SET NOCOUNT ON is in effect.
            Return Command(sql, Conn, params).ExecuteNonQuery()
        End Function

        ' Run a query with parameters, return the first column of the first row
        Public Function ExecuteScalar(ByVal sql As String, ByVal params As OrderedDictionary) As Object
            Return Command(sql, Conn, params).ExecuteScalar()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The temporary reader is closed first, then the temporary connection, then the main
            ' connection. Conn itself is not set to Nothing.
            CloseTempDataReader()
            If TempConn IsNot Nothing Then TempConn.Close()
            TempConn = Nothing
            Conn.Close()
        End Sub
    End Class

    '
    ' Posted form
    '
    Public Class cFormObj
        ' Row index of a multi-row form: fields x_Name are then posted as x<Index>_Name
        Public Index As Integer = 0

        Private Function FormName(ByVal name As String) As String
            ' With Index 2, "x_Name" becomes "x2_Name", since Substring(1) drops only the leading
            ' "x". Names such as "a_add" stay unchanged, as do all names while Index is 0.
            If Index > 0 AndAlso name.StartsWith("x_") Then Return "x" & Index & name.Substring(1)
            Return name
        End Function

        Public Function GetValue(ByVal name As String) As String
            Return Convert.ToString(HttpContext.Current.Request.Form(FormName(name)))
        End Function

        Public Function HasValue(ByVal name As String) As Boolean
            ' Unlike GetValue, which returns "" in both cases, this tells an absent field from a
            ' posted empty one.
            Return HttpContext.Current.Request.Form(FormName(name)) IsNot Nothing
        End Function
    End Class

    '
    ' Phrases of the user interface, from the phrase file Admin/english.xml
    '
    Public Class cLanguage
        ''' <summary>
        ''' The phrases are shared by all requests and loaded on the first construction. Edits to
        ''' the file are not seen while they stay loaded.
        ''' </summary>
        Private Shared Phrases As Dictionary(Of String, String)

        Public Sub New(ByVal page As AspNetMakerPage)
            If Phrases Is Nothing Then
                Dim doc As New XmlDocument()
                doc.Load(HttpContext.Current.Server.MapPath("~/Admin/english.xml"))
                Dim dict As New Dictionary(Of String, String)
                For Each node As XmlElement In doc.SelectNodes("//phrase")
                    ' Keyed by the id attribute, so a duplicate id keeps the later value.
                    dict(node.GetAttribute("id")) = node.GetAttribute("value")
                Next
                Phrases = dict
            End If
        End Sub

        Public Function Phrase(ByVal id As String) As String
            Dim value As String = Nothing
            If Phrases.TryGetValue(id, value) Then Return value
            ' An unknown id comes back as itself: Phrase("AddSuccess") gives "AddSuccess" when the
            ' file lacks it.
            Return id
        End Function

        ' The phrases as a JavaScript object, for ewLanguage in the client script
        Public Function ToJson() As String
            Dim parts As New List(Of String)
            For Each entry As KeyValuePair(Of String, String) In Phrases
                ' Keys and values are escaped by ew_JsEncode2, so id a with value x"y becomes "a":
                ' "x\"y". The master page returns "{}" when the request has no Language.
                parts.Add("""" & ew_JsEncode2(entry.Key) & """: """ & ew_JsEncode2(entry.Value) & """")
            Next
            Return "{" & String.Join(", ", parts) & "}"
        End Function
    End Class

End Class
