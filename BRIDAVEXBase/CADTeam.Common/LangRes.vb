Imports System.ComponentModel

Namespace CADTeam.Common

    ''' <summary>
    ''' The language resources of one form or user control, which its designer creates. The designer registers
    ''' each object (control, menu or tool strip item, command, image list, data view, splitter panel) with
    ''' SetLRSable; <see cref="LRS.Load"/>, or EndInit when CallInEndInit, then gives each one whose Text is
    ''' translated the text of its name in the section "Namespace.ControlClass" of the text file.
    ''' </summary>
    Public Class LangRes
        Inherits Component
        Implements ISupportInitialize

        ''' <summary>The registered objects, each with its option.</summary>
        Friend ReadOnly Objects As New Dictionary(Of Object, LRSOption)

        Public Sub New(ByVal container As IContainer)
            MyBase.New()
            container.Add(Me)
        End Sub

        ''' <summary>The class name of the form or control, the second part of its section.</summary>
        Public Property ControlClass() As String = ""

        ''' <summary>The namespace of the form or control, the first part of its section.</summary>
        Public Property [Namespace]() As String = ""

        ''' <summary>The form or control that holds this component.</summary>
        Public Property Parent() As Control

        ''' <summary>True (the default) translates at EndInit; False leaves it to the caller of LRS.Load.</summary>
        Public Property CallInEndInit() As Boolean = True

        ''' <summary>Registers an object. It is taken as Object so that commands of any library are accepted.</summary>
        Public Sub SetLRSable(ByVal obj As Object, ByVal opt As LRSOption)
            Objects(obj) = opt
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If CallInEndInit Then Singleton(Of LRS).Instance.Load(Me)
        End Sub

    End Class

End Namespace
