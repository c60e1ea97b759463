' The table classes of the site's framework: each table's fields and key.
Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Every table class here follows one pattern. The constructor passes the table name, and in
    ''' most cases the key field name, to cTable, then registers each field through AddField and
    ''' keeps the returned cField in a public field of the same name.
    ''' </summary>
    Public Class cCurrency
        Inherits cTable
        ''' <summary>
        ''' All these members are cField. Each stays Nothing until the constructor assigns it.
        ''' </summary>
        Public CurrencyID, Name_Unused, ISO_Name, Symbol, Show, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        ''' <summary>
        ''' The page argument is not used by the constructor.
        ''' </summary>
        Public Sub New(ByVal page As AspNetMakerPage)
            ' The second argument names the key field, which is also the first field registered
            ' below.
            MyBase.New("Currency", "CurrencyID")
            CurrencyID = AddField("CurrencyID", EW_DATATYPE_NUMBER)
            Name_Unused = AddField("Name_Unused", EW_DATATYPE_STRING)
            ISO_Name = AddField("ISO_Name", EW_DATATYPE_STRING)
            Symbol = AddField("Symbol", EW_DATATYPE_STRING)
            Show = AddField("Show", EW_DATATYPE_BOOLEAN)
            ' UserID_Add, Date_Add, UserID_Edit and Date_Edit appear together in cCurrency,
            ' cCityDictionary, cSocialNetwork, cCompanyFAQ, cCompanyVideosType and cFlightCompany.
            ' The user fields are numbers and the date fields are dates.
            UserID_Add = AddField("UserID_Add", EW_DATATYPE_NUMBER)
            Date_Add = AddField("Date_Add", EW_DATATYPE_DATE)
            UserID_Edit = AddField("UserID_Edit", EW_DATATYPE_NUMBER)
            Date_Edit = AddField("Date_Edit", EW_DATATYPE_DATE)
        End Sub
    End Class

    ''' <summary>
    ''' This class has no UserID_Add, Date_Add, UserID_Edit or Date_Edit fields. Its key is UserID.
    ''' </summary>
    Public Class cUsers
        Inherits cTable
        Public UserID, FullName, JobTitle, zEmail, Mobile, Username, Password, UserLevel, AgentID, CompanyID, UserTypeID As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New("Users", "UserID")
            UserID = AddField("UserID", EW_DATATYPE_NUMBER)
            FullName = AddField("FullName", EW_DATATYPE_STRING)
            JobTitle = AddField("JobTitle", EW_DATATYPE_STRING)
            ' zEmail and zName are the only fields given a third argument to AddField, here
            ' "Email" and below "Name". Their other arguments follow the same pattern as the rest.
            zEmail = AddField("zEmail", EW_DATATYPE_STRING, "Email")
            Mobile = AddField("Mobile", EW_DATATYPE_STRING)
            Username = AddField("Username", EW_DATATYPE_STRING)
            Password = AddField("Password", EW_DATATYPE_STRING)
            ' UserLevel is a number. cAdvancedSecurity reads the same column from Users when a
            ' user signs in.
            UserLevel = AddField("UserLevel", EW_DATATYPE_NUMBER)
            AgentID = AddField("AgentID", EW_DATATYPE_NUMBER)
            CompanyID = AddField("CompanyID", EW_DATATYPE_NUMBER)
            UserTypeID = AddField("UserTypeID", EW_DATATYPE_NUMBER)
        End Sub
    End Class

    ''' <summary>
    ''' The table pairs a ClientID with a CompanyID under its own key, ClientCompanyID. It keeps
    ''' only Date_Add, with no user or edit fields.
    ''' </summary>
    Public Class cClientCompany
        Inherits cTable
        Public ClientCompanyID, ClientID, CompanyID, Date_Add As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New("ClientCompany", "ClientCompanyID")
            ClientCompanyID = AddField("ClientCompanyID", EW_DATATYPE_NUMBER)
            ClientID = AddField("ClientID", EW_DATATYPE_NUMBER)
            CompanyID = AddField("CompanyID", EW_DATATYPE_NUMBER)
            Date_Add = AddField("Date_Add", EW_DATATYPE_DATE)
        End Sub
    End Class

    ''' <summary>
    ''' Each row holds the texts of one CityID in one LanguageID. Summary and Details are registered
    ''' as MEMO rather than STRING.
    ''' </summary>
    Public Class cCityDictionary
        Inherits cTable
        Public DictionaryID, CityID, LanguageID, zName, Summary, Details, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New("CityDictionary", "DictionaryID")
            DictionaryID = AddField("DictionaryID", EW_DATATYPE_NUMBER)
            CityID = AddField("CityID", EW_DATATYPE_NUMBER)
            LanguageID = AddField("LanguageID", EW_DATATYPE_NUMBER)
            zName = AddField("zName", EW_DATATYPE_STRING, "Name")
            Summary = AddField("Summary", EW_DATATYPE_MEMO)
            Details = AddField("Details", EW_DATATYPE_MEMO)
            UserID_Add = AddField("UserID_Add", EW_DATATYPE_NUMBER)
            Date_Add = AddField("Date_Add", EW_DATATYPE_DATE)
            UserID_Edit = AddField("UserID_Edit", EW_DATATYPE_NUMBER)
            Date_Edit = AddField("Date_Edit", EW_DATATYPE_DATE)
        End Sub
    End Class

    ''' <summary>
    ''' SocialNetworkIcon is registered as a string field, like SocialNetworkName.
    ''' </summary>
    Public Class cSocialNetwork
        Inherits cTable
        Public SocialNetworkID, SocialNetworkName, SocialNetworkIcon, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New("SocialNetwork", "SocialNetworkID")
            SocialNetworkID = AddField("SocialNetworkID", EW_DATATYPE_NUMBER)
            SocialNetworkName = AddField("SocialNetworkName", EW_DATATYPE_STRING)
            SocialNetworkIcon = AddField("SocialNetworkIcon", EW_DATATYPE_STRING)
            UserID_Add = AddField("UserID_Add", EW_DATATYPE_NUMBER)
            Date_Add = AddField("Date_Add", EW_DATATYPE_DATE)
            UserID_Edit = AddField("UserID_Edit", EW_DATATYPE_NUMBER)
            Date_Edit = AddField("Date_Edit", EW_DATATYPE_DATE)
        End Sub
    End Class

    ''' <summary>
    ''' The field SocialNetworkID has the same name as the key of cSocialNetwork. Sort is numeric
    ''' and Show is boolean, as in the other tables that carry both.
    ''' </summary>
    Public Class cWebsiteInfoSocialNetwork
        Inherits cTable
        ''' <summary>
        ''' This table has none of the UserID_Add, Date_Add, UserID_Edit or Date_Edit fields.
        ''' </summary>
        Public WebsiteInfoSocialNetworkID, SocialNetworkID, Link, Sort, Show As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New("WebsiteInfoSocialNetwork", "WebsiteInfoSocialNetworkID")
            WebsiteInfoSocialNetworkID = AddField("WebsiteInfoSocialNetworkID", EW_DATATYPE_NUMBER)
            SocialNetworkID = AddField("SocialNetworkID", EW_DATATYPE_NUMBER)
            Link = AddField("Link", EW_DATATYPE_STRING)
            Sort = AddField("Sort", EW_DATATYPE_NUMBER)
            Show = AddField("Show", EW_DATATYPE_BOOLEAN)
        End Sub
    End Class

    Public Class cCompanyFAQ
        Inherits cTable
        Public CompanyFAQID, FAQName_Unused, Sort, Show, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New("CompanyFAQ", "CompanyFAQID")
            CompanyFAQID = AddField("CompanyFAQID", EW_DATATYPE_NUMBER)
            FAQName_Unused = AddField("FAQName_Unused", EW_DATATYPE_STRING)
            Sort = AddField("Sort", EW_DATATYPE_NUMBER)
            Show = AddField("Show", EW_DATATYPE_BOOLEAN)
            UserID_Add = AddField("UserID_Add", EW_DATATYPE_NUMBER)
            Date_Add = AddField("Date_Add", EW_DATATYPE_DATE)
            UserID_Edit = AddField("UserID_Edit", EW_DATATYPE_NUMBER)
            Date_Edit = AddField("Date_Edit", EW_DATATYPE_DATE)
        End Sub
    End Class

    ''' <summary>
    ''' Rows are keyed by DictionaryID and hold one CompanyFAQID in one LanguageID. Question and
    ''' Answer are MEMO fields.
    ''' </summary>
    Public Class cCompanyFAQDictionary
        Inherits cTable
        Public DictionaryID, CompanyFAQID, LanguageID, Question, Answer As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New("CompanyFAQDictionary", "DictionaryID")
            DictionaryID = AddField("DictionaryID", EW_DATATYPE_NUMBER)
            CompanyFAQID = AddField("CompanyFAQID", EW_DATATYPE_NUMBER)
            LanguageID = AddField("LanguageID", EW_DATATYPE_NUMBER)
            Question = AddField("Question", EW_DATATYPE_MEMO)
            Answer = AddField("Answer", EW_DATATYPE_MEMO)
        End Sub
    End Class

    ''' <summary>
    ''' The field layout matches cCompanyFAQ except for the string field TypeName.
    ''' </summary>
    Public Class cCompanyVideosType
        Inherits cTable
        Public CompanyVideosTypeID, TypeName, Sort, Show, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New("CompanyVideosType", "CompanyVideosTypeID")
            CompanyVideosTypeID = AddField("CompanyVideosTypeID", EW_DATATYPE_NUMBER)
            TypeName = AddField("TypeName", EW_DATATYPE_STRING)
            Sort = AddField("Sort", EW_DATATYPE_NUMBER)
            Show = AddField("Show", EW_DATATYPE_BOOLEAN)
            UserID_Add = AddField("UserID_Add", EW_DATATYPE_NUMBER)
            Date_Add = AddField("Date_Add", EW_DATATYPE_DATE)
            UserID_Edit = AddField("UserID_Edit", EW_DATATYPE_NUMBER)
            Date_Edit = AddField("Date_Edit", EW_DATATYPE_DATE)
        End Sub
    End Class

    ''' <summary>
    ''' In this table, Show is registered before Sort, unlike cCompanyFAQ and cCompanyVideosType.
    ''' </summary>
    Public Class cFlightCompany
        Inherits cTable
        Public FlightCompanyID, Name_Unsed, Show, Sort, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal page As AspNetMakerPage)
            MyBase.New("FlightCompany", "FlightCompanyID")
            FlightCompanyID = AddField("FlightCompanyID", EW_DATATYPE_NUMBER)
            Name_Unsed = AddField("Name_Unsed", EW_DATATYPE_STRING)
            Show = AddField("Show", EW_DATATYPE_BOOLEAN)
            Sort = AddField("Sort", EW_DATATYPE_NUMBER)
            UserID_Add = AddField("UserID_Add", EW_DATATYPE_NUMBER)
            Date_Add = AddField("Date_Add", EW_DATATYPE_DATE)
            UserID_Edit = AddField("UserID_Edit", EW_DATATYPE_NUMBER)
            Date_Edit = AddField("Date_Edit", EW_DATATYPE_DATE)
        End Sub
    End Class

    ' Only what the FlightCompany add page reads: its detail grid is not part of the sources
    Public Class cFlightCompanyDictionary
        Inherits cTable
        Public FlightCompanyID As cField
        ''' <summary>
        ''' DetailAdd starts as False because it has no initializer.
        ''' </summary>
        Public DetailAdd As Boolean
        ''' <summary>
        ''' DetailParms is initialized to "", so reading it before any assignment gives "" rather
        ''' than Nothing.
        ''' </summary>
        Public DetailParms As String = ""

        Public Sub New(ByVal page As AspNetMakerPage)
            ' Only the table name is passed to the base constructor, with no key field name. This
            ' differs from every other table class here.
            MyBase.New("FlightCompanyDictionary")
            FlightCompanyID = AddField("FlightCompanyID", EW_DATATYPE_NUMBER)
        End Sub
    End Class
End Class
