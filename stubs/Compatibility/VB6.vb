' Stand-in for Microsoft.VisualBasic.Compatibility.VB6 (the VB6 compatibility library, not to be had
' here): the control arrays the designers use and VB6.Format, only the members the programs call.
Imports System.ComponentModel

Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>Controls of one kind, each under a Short index, as a VB6 control array.</summary>
    Public MustInherit Class BaseControlArray(Of T As Control)
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly members As New Dictionary(Of Short, T)

        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Short) As T
            Get
                Return members(index)
            End Get
        End Property

        Public Sub SetIndex(ByVal member As T, ByVal index As Short)
            members(index) = member
            Join(member)
        End Sub

        Public Function GetIndex(ByVal member As T) As Short
            For Each pair As KeyValuePair(Of Short, T) In members
                If pair.Value Is member Then Return pair.Key
            Next
            Return -1
        End Function

        ''' <summary>Joins a new member's events to the array's, so they are raised with it as sender.</summary>
        Protected MustOverride Sub Join(ByVal member As T)

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class PictureBoxArray
        Inherits BaseControlArray(Of PictureBox)
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
        Protected Overrides Sub Join(ByVal member As PictureBox)
        End Sub
    End Class

    Public Class ButtonArray
        Inherits BaseControlArray(Of Button)
        Public Event Click As EventHandler
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
        Protected Overrides Sub Join(ByVal member As Button)
            AddHandler member.Click, Sub(s, e) RaiseEvent Click(s, e)
        End Sub
    End Class

    ''' <summary>A scroll bar array raises its members' Scroll and KeyDown events.</summary>
    Public MustInherit Class ScrollBarArray(Of T As ScrollBar)
        Inherits BaseControlArray(Of T)
        Public Event Scroll As ScrollEventHandler
        Public Event KeyDown As KeyEventHandler
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
        Protected Overrides Sub Join(ByVal member As T)
            AddHandler member.Scroll, Sub(s, e) RaiseEvent Scroll(s, e)
            AddHandler member.KeyDown, Sub(s, e) RaiseEvent KeyDown(s, e)
        End Sub
    End Class

    Public Class HScrollBarArray
        Inherits ScrollBarArray(Of HScrollBar)
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class VScrollBarArray
        Inherits ScrollBarArray(Of VScrollBar)
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Module Support
        ''' <summary>VB6's Format: Strings.Format, with VB6's AMPM marker read as .NET's tt.</summary>
        Public Function Format(ByVal expression As Object, ByVal style As String) As String
            Return Strings.Format(expression, style.Replace("AMPM", "tt"))
        End Function
    End Module
End Namespace
