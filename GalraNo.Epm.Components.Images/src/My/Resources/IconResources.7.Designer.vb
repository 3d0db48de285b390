Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Module IconResources

        Friend ReadOnly Property ico672() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico672", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico673() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico673", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico674() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico674", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico675() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico675", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico676() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico676", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico677() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico677", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico678() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico678", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico679() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico679", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico680() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico680", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico681() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico681", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico682() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico682", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico683() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico683", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico684() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico684", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico685() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico685", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico686() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico686", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico687() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico687", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico688() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico688", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico689() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico689", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico690() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico690", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico691() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico691", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico692() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico692", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico693() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico693", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico694() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico694", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico695() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico695", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico696() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico696", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico697() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico697", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico698() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico698", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico699() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico699", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico700() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico700", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico701() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico701", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico702() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico702", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico703() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico703", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico704() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico704", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico705() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico705", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico706() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico706", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico707() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico707", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico708() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico708", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico709() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico709", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico710() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico710", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico711() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico711", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico712() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico712", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico713() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico713", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico714() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico714", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico715() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico715", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico716() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico716", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico717() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico717", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico718() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico718", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico719() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico719", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico720() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico720", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico721() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico721", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico722() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico722", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico723() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico723", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico724() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico724", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico725() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico725", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico726() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico726", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico727() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico727", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico728() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico728", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico729() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico729", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico730() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico730", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico731() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico731", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico732() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico732", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico733() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico733", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico734() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico734", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico735() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico735", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico736() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico736", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico737() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico737", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico738() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico738", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico739() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico739", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico740() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico740", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico741() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico741", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico742() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico742", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico743() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico743", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico744() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico744", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico745() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico745", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico746() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico746", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico747() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico747", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico748() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico748", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico749() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico749", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico750() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico750", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico751() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico751", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico752() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico752", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico753() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico753", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico754() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico754", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico755() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico755", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico756() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico756", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico757() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico757", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico758() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico758", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico759() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico759", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico760() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico760", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico761() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico761", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico762() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico762", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico763() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico763", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico764() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico764", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico765() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico765", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico766() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico766", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico767() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico767", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico768() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico768", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico769() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico769", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico770() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico770", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico771() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico771", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico772() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico772", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico773() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico773", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico774() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico774", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
