Imports System.IO

Namespace Utility

    ''' <summary>
    ''' メッセージIDから表示文言を返す。文言は Messages.txt（ID=文言、\n は改行、{0} は差込）に持つ。
    ''' </summary>
    Public NotInheritable Class MessageManger

        ''' <summary>
        ''' Built once on first use and then shared by every caller.
        ''' </summary>
        Private Shared s_Messages As Dictionary(Of String, String)

        Private Sub New()
        End Sub

        Public Shared Function GetMessage(messageId As String, ParamArray args() As String) As String
            Dim text As String = Nothing
            ' An unknown ID returns the ID itself, so a missing entry shows up on screen instead
            ' of failing.
            If Not Messages.TryGetValue(messageId, text) Then Return messageId
            ' Without args, the text is returned untouched, so braces in it are not parsed.
            If args Is Nothing OrElse args.Length = 0 Then Return text
            ' Example: text "{0} 件" with args "3" gives "3 件". A placeholder index beyond args
            ' throws FormatException.
            Return String.Format(text, args)
        End Function

        Private Shared ReadOnly Property Messages As Dictionary(Of String, String)
            Get
                If s_Messages Is Nothing Then
                    Dim table As New Dictionary(Of String, String)
                    ' If the resource is missing, the stream is Nothing and constructing the
                    ' reader throws.
                    Using reader As New StreamReader(GetType(MessageManger).Assembly.GetManifestResourceStream("Messages.txt"))
                        Do While reader.Peek() >= 0
                            Dim line = reader.ReadLine()
                            Dim separator = line.IndexOf("="c)
                            ' Comment lines and lines without '=' are skipped. Only the first '='
                            ' splits, so "E01=A=B" stores "A=B" under key "E01". A later duplicate
                            ' ID replaces an earlier one.
                            If line.StartsWith("#") OrElse separator < 0 Then Continue Do
                            table(line.Substring(0, separator).Trim()) = line.Substring(separator + 1).Replace("\n", vbCrLf)
                        Loop
                    End Using
                    ' The table is assigned only after the whole file is read, so a read failure
                    ' leaves nothing cached and the next call tries again.
                    s_Messages = table
                End If
                Return s_Messages
            End Get
        End Property

    End Class

End Namespace
