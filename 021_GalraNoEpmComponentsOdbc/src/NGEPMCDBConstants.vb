' Holds connection settings as plain properties, each stored in its own private field with no
' checks, conversion or side effects. Callers set values such as DSN, Conn, DBUser, DBPassword and
' IsTrusted, then read them back later. The class is Friend, so only code in the same assembly can
' create or share an instance. Any value that is never set reads back as the type's default: zero,
' Nothing or False.
Imports System.Data.OleDb
Imports GalraNo.Epm.Components.Misc.MITAREXMisc
Imports GalraNo.Epm.Components.App.MITAREXApp
Imports GalraNo.Epm.Components.VB6.NGEPMCVB6
Imports GalraNo.Data.NGDBDataAccess

Friend Class NGEPMCDBConstants
	''' <summary>
	''' Henv, Hdbc and Hstmt are plain integers here; nothing in this class opens, checks or frees
	''' what they refer to.
	''' </summary>
	Private _Henv As Integer
	''' <summary>
	''' Typed as Object, so any value is accepted and callers must cast it themselves.
	''' </summary>
	Private _DbCLient As Object
	Private _DbConnection As Object
	Private _Hdbc As Integer
	Private _Hstmt As Integer
	Private _DBUser As String
	''' <summary>
	''' Kept as an ordinary string and returned unchanged by DBPassword.
	''' </summary>
	Private _DBPassword As String
	Private _Conn As String
	Private _DSN As String
	''' <summary>
	''' False by default until a caller sets it.
	''' </summary>
	Private _IsTrusted As Boolean
	Public Property Henv() As Integer
		Get
			Henv = _Henv
		End Get
		Set(ByVal rhs As Integer)
			_Henv = rhs
		End Set
	End Property
	Public Property DbCLient() As Object
		Get
			DbCLient = _DbCLient
		End Get
		Set(ByVal rhs As Object)
			_DbCLient = rhs
		End Set
	End Property
	Public Property DbConnection() As Object
		Get
			DbConnection = _DbConnection
		End Get
		Set(ByVal rhs As Object)
			_DbConnection = rhs
		End Set
	End Property
	Public Property Hdbc() As Integer
		Get
			Hdbc = _Hdbc
		End Get
		Set(ByVal rhs As Integer)
			_Hdbc = rhs
		End Set
	End Property
	Public Property Hstmt() As Integer
		Get
			Hstmt = _Hstmt
		End Get
		Set(ByVal rhs As Integer)
			_Hstmt = rhs
		End Set
	End Property
	Public Property DBUser() As String
		Get
			DBUser = _DBUser
		End Get
		Set(ByVal rhs As String)
			_DBUser = rhs
		End Set
	End Property
	Public Property DBPassword() As String
		Get
			DBPassword = _DBPassword
		End Get
		Set(ByVal rhs As String)
			_DBPassword = rhs
		End Set
	End Property
	Public Property Conn() As String
		Get
			Conn = _Conn

		End Get
		Set(ByVal rhs As String)
			_Conn = rhs
		End Set
	End Property
	Public Property DSN() As String
		Get
			DSN = _DSN
		End Get
		Set(ByVal rhs As String)
			_DSN = rhs
		End Set
	End Property
	Public Property IsTrusted() As Boolean
		Get
			IsTrusted = _IsTrusted
		End Get
		Set(ByVal rhs As Boolean)
			_IsTrusted = rhs
		End Set
	End Property
End Class
