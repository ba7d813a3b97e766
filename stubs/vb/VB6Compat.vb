' Stand-in for Microsoft.VisualBasic.Compatibility.VB6 (the VB6 compatibility library, not on this
' machine): only the members the code calls.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support
        ''' <summary>
        ''' Fixed at 15 here, and PixelsToTwipsX and PixelsToTwipsY use the same fixed factor. The
        ''' library gives 15 only at 96 dots per inch, because it derives the value from the
        ''' screen's resolution.
        ''' </summary>
        Public ReadOnly Property TwipsPerPixelX() As Single
            Get
                Return 15
            End Get
        End Property

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * 15
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * 15
        End Function

        Public Function GetHInstance() As IntPtr
            Return Global.System.Runtime.InteropServices.Marshal.GetHINSTANCE(GetType(Support).Module)
        End Function

        Public Function CopyArray(ByVal Source As Array) As Array
            Return If(Source Is Nothing, Nothing, CType(Source.Clone(), Array))
        End Function

        ' VB6 format letters are not case-sensitive; after an hour, M counts minutes.
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Dim net As New Text.StringBuilder
            Dim afterHour As Boolean
            For Each c As Char In Style
                Select Case Char.ToLower(c)
                    Case "y"c, "d"c, "s"c
                        net.Append(Char.ToLower(c))
                        afterHour = afterHour And Char.ToLower(c) = "s"c
                    Case "h"c
                        net.Append("H") : afterHour = True
                    Case "m"c
                        net.Append(If(afterHour, "m", "M"))
                    Case Else
                        net.Append(c)
                End Select
            Next
            Return Strings.Format(Expression, net.ToString())
        End Function
    End Module

    ' A VB6 control array: members by index, and one Click event for them all.
    Public Class ControlArray(Of T As Control)
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly items As New Dictionary(Of Short, T)
        Public Event Click As EventHandler

        Public Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Short) As T
            Get
                Return items(Index)
            End Get
        End Property

        Public Sub SetIndex(ByVal o As T, ByVal Index As Short)
            items(Index) = o
            AddHandler o.Click, Sub(sender, e) RaiseEvent Click(sender, e)
        End Sub

        Public Function GetIndex(ByVal o As T) As Short
            Return items.First(Function(p) p.Value Is o).Key
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class PictureBoxArray
        Inherits ControlArray(Of PictureBox)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class LabelArray
        Inherits ControlArray(Of Label)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class
End Namespace
