Imports System.ComponentModel

Namespace Controls

    ''' <summary>機能ボタン。Assembly / Method / Parameter は呼び出す処理の名前（画面は Click で処理する）。</summary>
    Public Class FunctionButton
        Inherits Button
        Implements IControlEx, ISupportInitialize

        ''' <summary>
        ''' The Id comes from the shared control counter when the button is constructed.
        ''' </summary>
        Public ReadOnly Property Id As Integer = ControlId.NewId() Implements IControlEx.Id
        ''' <summary>
        ''' Assembly, Method and Parameter are plain strings. Nothing in this class invokes them.
        ''' </summary>
        Public Property Assembly As String
        Public Property Method As String
        Public Property Parameter As String
        Public Property CanCustomilze As Boolean
        Public Property Group As GroupKey
        Public Property GuideText As String
        Public Property Value As Object

        ''' <summary>
        ''' Both ISupportInitialize members are private no-ops.
        ''' </summary>
        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
