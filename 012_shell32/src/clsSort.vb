' Holds the criteria of one sort request as plain properties: a receiver, a begin value, a pointer
' id and list, an index, an AllRevs flag and a start and end date. String setters trim their input
' before storing it. Nothing in the class validates or acts on these values, so callers only set
' them and read them back.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class clsSort
	Private mptrid_list() As Integer
	Private mindex As Integer
	Private mrcvr As String
	Private mbegin As String
	Private mptrid As Integer
	Private mAllRevs As Short

	Private StartDate, EndDate As String


	''' <summary>
	''' Names the fields a sort can be keyed on, numbered 1 to 11; no member of this class refers to
	''' them.
	''' </summary>
	Public Enum Sort_Constants
		SRT_RCVR_ACCT = 1 ' Receiver account number
		SRT_LAST_NAME = 2 ' Panel subscriber last name
		SRT_FIRST_NAME = 3 ' Panel subscriber first name
		SRT_ZIP_CODE = 4 ' Zip code
		SRT_BUSINESS = 5 ' Business name
		SRT_PANEL_PHONE = 6 ' Panel phone number
		SRT_USER_1 = 7 ' User Field 1
		SRT_USER_2 = 8 ' User Field 2
		SRT_PANEL_NAME = 9 ' Panel name
        SRT_DT_START = 10 ' start time
        SRT_DT_END = 11 ' end time
    End Enum

    Public Property AllRevs() As Short
        Get
            AllRevs = mAllRevs
        End Get
        Set(ByVal Value As Short)
            mAllRevs = Value
        End Set
    End Property
    Public Property ptrid() As Integer
        Get
            ptrid = mptrid
        End Get
        Set(ByVal Value As Integer)
            mptrid = Value
        End Set
    End Property
    Public Property ptrid_list() As Integer()
        Get
            ' Hands back the array through VB6.CopyArray rather than the field itself.
            ptrid_list = VB6.CopyArray(mptrid_list)
        End Get
        Set(ByVal Value() As Integer)
        End Set
    End Property
    Public Property Index() As Integer
        Get
            Index = mindex
        End Get
        Set(ByVal Value As Integer)
            mindex = Value
        End Set
    End Property
    Public Property rcvr() As String
        Get
            rcvr = mrcvr
        End Get
        Set(ByVal Value As String)
            ' Surrounding spaces are dropped, so " 1234 " is stored and returned as "1234".
            mrcvr = Trim(Value)
        End Set
    End Property
    Public Property begin() As String
        Get
            begin = mbegin
        End Get
        Set(ByVal Value As String)
            mbegin = Trim(Value)
        End Set
    End Property

    Public Property dtStart() As String
        Get
            dtStart = StartDate
        End Get
        Set(ByVal Value As String)
            ' Dates are kept as trimmed text, with no parsing or range check here.
            StartDate = Trim(Value)
        End Set
    End Property

    Public Property dtEnd() As String
        Get
            dtEnd = EndDate
        End Get
        Set(ByVal Value As String)
            EndDate = Trim(Value)
        End Set
    End Property
End Class
