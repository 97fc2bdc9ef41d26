Imports System.ComponentModel

Namespace Controls

    ''' <summary>ラベル</summary>
    Public Class LabelEx
        Inherits Label
        Implements IControlEx, ISupportInitialize

        ''' <summary>
        ''' The Id comes from the shared control counter when the label is constructed.
        ''' </summary>
        Public ReadOnly Property Id As Integer = ControlId.NewId() Implements IControlEx.Id
        Public Property Group As GroupKey
        Public Property GuideText As String

        ''' <summary>表示文字列（Text と同じ）</summary>
        Public Property Value As String
            Get
                Return Text
            End Get
            Set(value As String)
                ' Value writes straight to Text, so the label's text-change behaviour applies.
                Text = value
            End Set
        End Property

        ''' <summary>
        ''' Both ISupportInitialize members are private no-ops that are reachable only through the
        ''' interface.
        ''' </summary>
        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
