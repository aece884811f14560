' Serializable settings object whose constructor sets the base class Name to "Config". The time
' unit defaults to Minute, the language to CN, and RptOven starts True while the other Boolean
' flags start False.
Imports Model,Core
<Serializable()>
Public Class Config
    Inherits ModelBase

    Public Sub New()

        MyBase.Name = "Config"
    End Sub

    Public Property PWI As Boolean
    Public Property Title As String

    Public Property Logo As String
    Public Property CurrTimeUnit As frmmodule.TimeUnit = frmmodule.TimeUnit.Minute
    Public Property CurrLan As Module1.Language = Module1.Language.CN

    Public Property DownLoadPath As String


    Public Property RptGeneral As Boolean
    Public Property RptTwoPoint As Boolean

    Public Property RptOven As Boolean = True

    Public Property YuJing As Boolean

    Public Property BoxLocation As String
    Public Property RptTech As Boolean




End Class
