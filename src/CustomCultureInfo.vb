' Builds a culture that reports the given parent name but takes its other settings from the
' current thread culture, with the number separators adjusted as the class summary describes.
Imports System
Imports System.Globalization

''' <summary>
''' A copy of the current thread culture whose decimal separator is always "."; a group separator
''' of "." becomes ",", and every other number setting stays as in that culture.
''' </summary>
Class CustomCultureInfo
    Inherits System.Globalization.CultureInfo

    Private _myName As String = "Pelvera RVM - CustomCultureInfo"
    Private _reportManager As Main
    Private _myDescription As String = ""
    Private _myNewName As String = ""
    Private _myParentName As String = ""

    Public Sub New(ByVal reportManager As Main, ByVal parent As String, ByVal customName As String)
        ' The base is always the thread culture, so the Name reported below can differ from the
        ' culture whose settings are actually used.
        MyBase.New(System.Threading.Thread.CurrentThread.CurrentCulture.Name.ToString())
        _reportManager = reportManager
        Try
            _myParentName = parent
            _myNewName = String.Format("{0}", parent)
            _myDescription = String.Format("Custom Culture ({0})", _myNewName)

            ' Changes go to a writable clone that is then assigned back. With decimal "," and
            ' group "." (as in de-DE), 1234.5 formatted with N then reads 1,234.5.
            Dim nfi As NumberFormatInfo = CType(NumberFormat.Clone(), NumberFormatInfo)
            nfi.NumberDecimalSeparator = "."
            If nfi.NumberGroupSeparator = "." Then nfi.NumberGroupSeparator = ","
            NumberFormat = nfi

        Catch ex As Exception
            _reportManager.WriteToLog(_myName, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number.ToString(), ex.Message)
        End Try
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return _myNewName
        End Get
    End Property

    ''' <summary>
    ''' A new CultureInfo is made on each call, so a parent string that is not a known culture name
    ''' throws here, not in the constructor.
    ''' </summary>
    Public Overrides ReadOnly Property Parent() As CultureInfo
        Get
            Return New CultureInfo(_myParentName)
        End Get
    End Property

    Public Overrides ReadOnly Property EnglishName() As String
        Get
            Return _myDescription
        End Get
    End Property

    Public Overrides ReadOnly Property NativeName() As String
        Get
            Return _myDescription
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return _myDescription
        End Get
    End Property
End Class
