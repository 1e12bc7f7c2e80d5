Module Common
    Public Enum FormatStyle '出力形式
        DotText         ';の前に・付き
        PlainText       ';のまま
        TabText         ';の前が Tab
        NumText         ';の前に連番
    End Enum

    ''' <summary>
    ''' Until assigned, holds DotText, the enum's zero value.
    ''' </summary>
    Public WriteFormatStyle As FormatStyle '現在の形式
    Public RunMode As Boolean = False
End Module
