' Stand-in for the machine-translation engine (namespace JBV6_ExternalAPI). The installed edition
' comes from JBV6_EDITION (a TransType name; default Transtype_KCE_CCB). Translation replaces the
' terms that the dictionary stand-in (ExcelTMI.Application) holds in its files.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace JBV6_ExternalAPI
    ''' <summary>The editions, each with its own set of translation directions.</summary>
    Public Enum TransType
        Transtype_CJ
        Transtype_JC
        Transtype_JCE
        Transtype_CB
        Transtype_JCB
        Transtype_ChineseBoth
        Transtype_CCJ
        Transtype_KJ
        Transtype_JKE
        Transtype_GK
        Transtype_KCE
        Transtype_KCB
        Transtype_KCB_CB
        Transtype_KCE_CB
        Transtype_KCE_CCB
        Transtype_KE
        Transtype_KEA
    End Enum

    ''' <summary>
    ''' The engine's functions. A direction is two digits, source then target: 1 Chinese (simplified),
    ''' 2 Chinese (traditional), 3 English, 4 Korean, 5 Japanese.
    ''' </summary>
    Public Module TranslationEngine
        Private started As Boolean
        Private ReadOnly states As New Dictionary(Of String, Long)

        Public Function GetTranslateType() As TransType
            Return [Enum].Parse(GetType(TransType), If(Environment.GetEnvironmentVariable("JBV6_EDITION"), "Transtype_KCE_CCB"))
        End Function

        Public Function GetTitle() As String
            Return "翻訳 (" & GetTranslateType().ToString().Substring(10) & ")"
        End Function

        Public Sub JSWordStart()
            started = True
        End Sub

        Public Sub JSWordEnd()
            started = False
        End Sub

        ''' <summary>"Set" keeps value under name and returns it; "Get" returns the kept value (0 if none).</summary>
        Public Function JSWordKjdllState(direction As String, mode As String, name As String, value As Long) As Long
            If mode = "Set" Then states(name) = value
            Return If(states.ContainsKey(name), states(name), 0)
        End Function

        ''' <summary>Opens a direction. The stand-in needs no setup: each translation reads the dictionaries afresh.</summary>
        Public Sub JSWordAppInitial(direction As String, mode As Long)
        End Sub

        Public Sub JSWordClose(direction As String)
        End Sub

        Public Function JSWordClipErase() As String
            Clipboard.Clear()
            Return ""
        End Function

        ''' <summary>
        ''' Translates the clipboard text in place: toward Japanese each stored foreign term becomes its
        ''' Japanese counterpart, from Japanese the other way round, longest term first in one pass.
        ''' Returns 1, or 0 when the engine is not started or the clipboard holds no text.
        ''' </summary>
        Public Function JSWordClipTransClip(direction As String, a As Long, b As Long) As Long
            Dim text = Clipboard.GetText()
            If Not started OrElse text = "" Then Return 0
            Dim toJapanese = direction(1) = "5"c
            If toJapanese OrElse direction(0) = "5"c Then
                Dim map As New Dictionary(Of String, String)
                For Each p In ExcelTMI.Application.Pairs(Val(If(toJapanese, direction(0), direction(1))))
                    If p(0) <> "" AndAlso p(1) <> "" Then map(p(If(toJapanese, 1, 0))) = p(If(toJapanese, 0, 1))
                Next
                If map.Count > 0 Then
                    Dim terms = map.Keys.OrderByDescending(Function(k) k.Length).Select(Function(k) Regex.Escape(k))
                    text = Regex.Replace(text, String.Join("|", terms), Function(m) map(m.Value))
                End If
            End If
            Clipboard.SetText(text)
            Return 1
        End Function
    End Module
End Namespace
