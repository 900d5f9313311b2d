''' <summary>
''' The four kinds of the Pinyin panel: 双拼, 三拼, 三英 and 双英 组合查询.
''' </summary>
Public Enum PyTyp
    _FullFixed
    _FullFlow
    _SameWord
    _KeyCode
End Enum
