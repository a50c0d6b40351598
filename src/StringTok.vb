''' <summary>
''' Splits a string on one delimiter and hands out the parts in order through NextToken.
''' </summary>
Public Class StringTok
        'The string to be tokenized
        Private str As String

        'A character to be used as the delimiter
        Private delim As Char

        'An array to hold the tokens
        Private tokens() As String

        'Track the current token being processed
        Private index As Integer = 0

        'Constructor
        Public Sub New(ByVal strData As String, ByVal delimC As Char)
            'Set the data
            delim = delimC
            str = strData
            'Reset the token index
            Reset()
            'Split the string into tokens
            If (Not strData Is Nothing AndAlso strData.Length > 0) Then
                Tokenize()
            Else
                ' With no tokens, TokenCount gives 0 and HasMoreTokens gives False.
                tokens = Nothing
            End If
        End Sub

        'Tokenize function
        Public Sub Tokenize()
            ' Empty parts are kept: "a,,b" split on ',' gives three tokens, the middle one empty.
            tokens = str.Split(New Char() {delim})
        End Sub

        'TokenCount function
        Public Function TokenCount() As Integer
            If (Not tokens Is Nothing) Then
                Return tokens.Length
            Else
                Return 0
            End If
        End Function

        'HasMoreTokens function
        Public Function HasMoreTokens() As Boolean
            If (TokenCount() > 0) Then
                Return index < tokens.Length
            Else
                Return False
            End If
        End Function

        'Reset token index function
        Public Sub Reset()
            index = 0
        End Sub

        'Get a specific token by index
        Public Function GetToken(ByVal tkIndex As Integer) As String
            ' There is no range check, so tkIndex must be 0 to TokenCount - 1.
            Return tokens(tkIndex)
        End Function

        'Get the next token
        Public Function NextToken() As Object
            If (HasMoreTokens()) Then
                'Return the next token and advance the index
                Dim t As String = tokens(index)
                index += 1
                Return t
            Else
                Return Nothing
            End If
        End Function

        'Set the string data
        Public Sub SetData(ByVal strData As String)
            Reset()
            ' Unlike the constructor, this splits without checking, so strData must not be
            ' Nothing; an empty string yields one empty token.
            str = strData
            Tokenize()
        End Sub
    End Class
