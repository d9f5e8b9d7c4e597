' Holds header data for a document: a company name, six free text lines and a logo image, each
' exposed through a property that reads or writes its field with no checks.
Imports System.Drawing

''' <summary>
''' Formatters that honour this attribute persist every field, the logo included, so any field added
''' later must also be serializable.
''' </summary>
<Serializable()> _
Public Class InfEncabezado
	Private m_Empresa As String
	Private m_Linea1 As String
	Private m_Linea2 As String
	Private m_Linea3 As String
	Private m_Linea4 As String
	Private m_Linea5 As String
	Private m_Linea6 As String
	Private m_Logo As Image

	''' <summary>
	''' All fields stay Nothing until their properties are set.
	''' </summary>
	Public Sub New()
	End Sub

	Public Property Empresa() As String
		Get
			Return m_Empresa
		End Get
		Set(ByVal value As String)
			m_Empresa = value
		End Set
	End Property

	Public Property Linea1() As String
		Get
			Return m_Linea1
		End Get
		Set(ByVal value As String)
			m_Linea1 = value
		End Set
	End Property

	Public Property Linea2() As String
		Get
			Return m_Linea2
		End Get
		Set(ByVal value As String)
			m_Linea2 = value
		End Set
	End Property

	Public Property Linea3() As String
		Get
			Return m_Linea3
		End Get
		Set(ByVal value As String)
			m_Linea3 = value
		End Set
	End Property

	Public Property Linea4() As String
		Get
			Return m_Linea4
		End Get
		Set(ByVal value As String)
			m_Linea4 = value
		End Set
	End Property

	Public Property Linea5() As String
		Get
			Return m_Linea5
		End Get
		Set(ByVal value As String)
			m_Linea5 = value
		End Set
	End Property

	Public Property Linea6() As String
		Get
			Return m_Linea6
		End Get
		Set(ByVal value As String)
			m_Linea6 = value
		End Set
	End Property

	Public Property Logo() As Image
		Get
			Return m_Logo
		End Get
		Set(ByVal value As Image)
			' Stores the caller's Image reference itself, so later changes to that image show here
			' too.
			m_Logo = value
		End Set
	End Property
End Class
