' Passes each entry of the loaded language tables, over fixed index ranges, and then LangBMCLAPI
' to Conv.Convert with the Traditional Chinese conversion.
Option Compare Text
Namespace LanreTec
Module zh_TW
    '转换语言，先简后繁
    Public Conv As language.S对照表

    Sub init()
        Dim i = 1
        While i <= 12
            Conv.Convert(langNet(i), VbStrConv.TraditionalChinese)
            i += 1
        End While
        i = 1
        While i <= 5
            Conv.Convert(langBase(i), VbStrConv.TraditionalChinese)
            i += 1
        End While
        i = 1
        While i <= 100
            Conv.Convert(langUI(i), VbStrConv.TraditionalChinese)
            i += 1
        End While
        i = 1
        While i <= 80
            Conv.Convert(langMsg(i), VbStrConv.TraditionalChinese)
            i += 1
        End While
        ' Unlike the other tables, langMenu starts at index 0.
        i = 0
        While i <= 10
            Conv.Convert(langMenu(i), VbStrConv.TraditionalChinese)
            i += 1
        End While
        Conv.Convert(LangBMCLAPI, VbStrConv.TraditionalChinese)
    End Sub
End Module
End Namespace
