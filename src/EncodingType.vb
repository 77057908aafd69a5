''' <summary>
''' Lists four text encoding choices: UTF8, UTF8WithPreamble, Unicode and Ansi.
''' </summary>
Public Enum EncodingType
    UTF8
    UTF8WithPreamble
    Unicode
    Ansi
End Enum
