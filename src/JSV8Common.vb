Imports System.Reflection
Imports Microsoft.Win32
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The add-in's shared state: the Excel application handed over at startup, the settings, the
''' direction tables that the ribbon's Load builds, and the registry helpers.
''' </summary>
Public Module JSV8Common
    ''' <summary>The settings kept in the current user's registry, one value a field.</summary>
    Public Structure RegData
        Public nCJJC_Sel As Integer
        Public szSJISFont As String
        Public szEnglishFont As String
        Public szGBFont As String
        Public szBIG5Font As String
        Public szKoreanFont As String
        Public bCreateBook As Boolean
        Public bDisplayAlert As Boolean
        Public bSelToClipboard As Boolean
        Public bDisplayCompleteMessage As Boolean
    End Structure

    Public Const HKEY_CURRENT_USER As Long = -2147483647
    Private Const REG_SETTINGS_KEY As String = "Software\ExcelJSVR2007"

    Public oExcel As Excel.Application
    Public regDataOld As RegData
    Public regDataNew As RegData

    Public UseLanguage As TransType
    ''' <summary>The chosen direction, a 1-based index into the tables below.</summary>
    Public nCJ_JCSel As Integer
    Public L_Select(8) As String
    Public L_Select_Str(8) As String
    Public L_Select_Font(8, 2) As String
    Public L_Select_Num As Integer
    Public ExcelAppName As String
    ''' <summary>"Book", "Sheet" or "Sel": what the running translation covers.</summary>
    Public gstrTransMode As String
    Public gbCanceled As Boolean

    ''' <summary>Reads the stored settings into regDataOld; False when none are stored.</summary>
    Public Function RegLoad() As Boolean
        ' Held as ValueType, not Object, so that SetValue changes this box rather than a copy of it.
        Dim data As ValueType = regDataOld
        Dim value As String = ""
        For Each field As FieldInfo In GetType(RegData).GetFields()
            If Not JL4RegReadString(field.Name, value, HKEY_CURRENT_USER, REG_SETTINGS_KEY) Then Return False
            field.SetValue(data, Convert.ChangeType(value, field.FieldType))
        Next
        regDataOld = CType(data, RegData)
        Return True
    End Function

    ''' <summary>Puts the default settings into regDataOld.</summary>
    Public Sub RegInit()
        With regDataOld
            .nCJJC_Sel = 1
            .szSJISFont = "ＭＳ Ｐゴシック"
            .szEnglishFont = "Arial"
            .szGBFont = "SimSun"
            .szBIG5Font = "MingLiU"
            .szKoreanFont = "Gulim"
            .bCreateBook = False
            .bDisplayAlert = True
            .bSelToClipboard = False
            .bDisplayCompleteMessage = True
        End With
    End Sub

    ''' <summary>Writes regDataNew to the registry.</summary>
    Public Sub RegSave()
        For Each field As FieldInfo In GetType(RegData).GetFields()
            JL4RegWriteString(field.Name, CStr(field.GetValue(regDataNew)), HKEY_CURRENT_USER, REG_SETTINGS_KEY)
        Next
    End Sub

    ''' <summary>Writes a string value; hKey is a registry hive's handle, such as HKEY_CURRENT_USER.</summary>
    Public Sub JL4RegWriteString(ByVal name As String, ByVal value As String, ByVal hKey As Long, ByVal subKey As String)
        Using key As RegistryKey = RegistryKey.OpenBaseKey(CType(hKey, RegistryHive), RegistryView.Default).CreateSubKey(subKey)
            key.SetValue(name, value)
        End Using
    End Sub

    ''' <summary>Reads a string value into value; False when the key or the value is missing.</summary>
    Public Function JL4RegReadString(ByVal name As String, ByRef value As String, ByVal hKey As Long, ByVal subKey As String) As Boolean
        Using key As RegistryKey = RegistryKey.OpenBaseKey(CType(hKey, RegistryHive), RegistryView.Default).OpenSubKey(subKey)
            If key Is Nothing OrElse key.GetValue(name) Is Nothing Then Return False
            value = CStr(key.GetValue(name))
            Return True
        End Using
    End Function
End Module
