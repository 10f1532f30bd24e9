Imports System.Security.Cryptography
Imports System.Text

Namespace Passwordstate

    Public Class RandomPassword

        ''' <summary>
        ''' A password of minLength to maxLength characters, drawn with a cryptographic random
        ''' generator from the enabled character sets, holding at least one character of each.
        ''' The word-phrase and pattern styles are taken as parameters; nothing here asks for them.
        ''' </summary>
        Public Shared Function Generate(ByVal useCharacterSets As Boolean, ByVal useWordPhrases As Boolean,
                                        ByVal minLength As Integer, ByVal maxLength As Integer,
                                        ByVal includeLowercase As Boolean, ByVal includeUppercase As Boolean,
                                        ByVal includeNumbers As Boolean, ByVal includeBrackets As Boolean,
                                        ByVal includeSpaces As Boolean, ByVal includeSpecial As Boolean,
                                        ByVal specialCharacters As String,
                                        ByVal usePattern As Boolean, ByVal pattern As String,
                                        ByVal minWords As Integer, ByVal maxWordLength As Integer,
                                        ByVal wordCase As String, ByVal wordSeparator As String,
                                        ByVal excludeSimilarCount As Integer, ByVal excludeCharacters As String,
                                        ByVal excludeRepeats As Boolean, ByVal prefix As String) As String
            Dim sets As New List(Of String)
            If includeLowercase Then sets.Add("abcdefghijklmnopqrstuvwxyz")
            If includeUppercase Then sets.Add("ABCDEFGHIJKLMNOPQRSTUVWXYZ")
            If includeNumbers Then sets.Add("0123456789")
            If includeSpecial AndAlso specialCharacters <> "" Then sets.Add(specialCharacters)

            Using random As RandomNumberGenerator = RandomNumberGenerator.Create()
                Dim length As Integer = minLength + NextIndex(random, maxLength - minLength + 1)
                Dim password As New StringBuilder()
                ' One character of each set first, then any enabled character, then shuffled so the
                ' sets' characters do not sit at fixed places.
                For Each characters As String In sets
                    password.Append(characters(NextIndex(random, characters.Length)))
                Next
                Dim all As String = String.Concat(sets)
                While password.Length < length
                    password.Append(all(NextIndex(random, all.Length)))
                End While
                For index As Integer = password.Length - 1 To 1 Step -1
                    Dim other As Integer = NextIndex(random, index + 1)
                    Dim kept As Char = password(index)
                    password(index) = password(other)
                    password(other) = kept
                Next
                Return password.ToString()
            End Using
        End Function

        ''' <summary>A uniform index below count, without modulo bias.</summary>
        Private Shared Function NextIndex(ByVal random As RandomNumberGenerator, ByVal count As Integer) As Integer
            Dim bytes(3) As Byte
            Dim limit As UInteger = UInteger.MaxValue - (UInteger.MaxValue Mod CUInt(count))
            Dim value As UInteger
            Do
                random.GetBytes(bytes)
                value = BitConverter.ToUInt32(bytes, 0)
            Loop While value >= limit
            Return CInt(value Mod CUInt(count))
        End Function

    End Class

End Namespace
