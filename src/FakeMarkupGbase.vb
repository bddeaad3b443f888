' Holds an object together with a string identifier; both can be set through the second
' constructor or through the properties.
Imports System.ComponentModel

Public Class FakeMarkupGbase

    Public Sub New()
    End Sub

    Public Sub New(ByVal realMarkupElement As Object, ByVal rkvID As String)
        Me.RealMarkupElement = realMarkupElement
        Me.RKVId = rkvID
    End Sub

    Private _RealMarkupElement As Object
    ''' <summary>
    ''' Browsable(False) keeps this property out of property grids, while RKVId stays visible there.
    ''' </summary>
    <Browsable(False)> _
    Public Property RealMarkupElement As Object
        Get
            Return Me._RealMarkupElement
        End Get
        Set(ByVal value As Object)
            Me._RealMarkupElement = value
        End Set
    End Property

    Private _RKVId As String
    Public Property RKVId As String
        Get
            Return Me._RKVId
        End Get
        Set(ByVal value As String)
            Me._RKVId = value
        End Set
    End Property
End Class
