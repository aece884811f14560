' Keeps a shared registry of objects implementing Ilanguage and switches language for the calling
' thread. Switching sets that thread's UI culture and then calls Language on every registered
' object so each can refresh its own text. GetString looks up text in the ".Res" resources of the
' assembly that holds frmCanvas and falls back to the key itself.
Imports Core
Imports Canvas
Public Class LanManage
    Dim objectList As ArrayList
    Public Shared Ins As New LanManage
    Public Sub New()
        objectList = New ArrayList
    End Sub
    Public Sub RegObject(ByVal item As Ilanguage)
        ' Contains compares by equality, so registering the same object twice still leads to only
        ' one Language call per switch.
        If Not objectList.Contains(item) Then
            objectList.Add(item)
        End If
    End Sub
    Public Sub SetLanguage(lg As Module1.Language)
        ' Any value other than CN or En leaves the culture unchanged and notifies nobody.
        Select Case lg
            Case Module1.Language.CN
                Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("zh-CN")
                CallBackLanguage()
            Case Module1.Language.En
                Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en")
                CallBackLanguage()
        End Select
    End Sub
    Public Sub CallBackLanguage()
        For Each lgo As Ilanguage In objectList
            lgo.Language()
        Next
    End Sub

    Public Function GetString(ByVal x As String) As String
        ' A new ResourceManager is built on each call. A missing or empty entry, or any lookup
        ' exception, returns the key unchanged, so GetString("Word文件保存成功") yields that same text
        ' when no resource matches.
        Dim myresourcesfile As Resources.ResourceManager = New Resources.ResourceManager(My.Application.Info.AssemblyName & ".Res", GetType(frmCanvas).Assembly)
        Try
            Dim tmp As String = myresourcesfile.GetString(x)
            If (String.IsNullOrEmpty(tmp)) Then
                Debug.Print(x)
                Return x
            Else
                Return tmp
            End If
        Catch ex As Exception
            Return x
        End Try

    End Function


End Class
