Namespace Global.UserDefineEnum

    ''' <summary>
    ''' How NumRound rounds: by the round-up digit (Controlled, Manual), always up or always down.
    ''' </summary>
    <Serializable()> _
    Public Enum RoundingPolicy As Short
        ''' <summary>
        ''' The tests show Controlled rounding up only when the next digit reaches the round-up
        ''' digit: with 5, 2.346 at two places gives 2.35, while with 8, 2.37 at one place stays
        ''' 2.3.
        ''' </summary>
        Controlled = 0
        Manual = 1
        RoundUp = 2
        RoundDown = 3
    End Enum

    ''' <summary>
    ''' The tests show GetRoundValue following this setting: OverSimpliedRound makes it carry digit
    ''' by digit, so 1.445 at one place gives 1.5 rather than 1.4.
    ''' </summary>
    <Serializable()> _
    Public Enum RoundBehaviour As Short
        SimpliedRound = 0
        OverSimpliedRound = 1
    End Enum

    <Serializable()> _
    Public Enum enumDataSourceType As Short
        NoneSelected = 0
        DataSet = 1
        DataTable = 2
        DataView = 3
    End Enum

    <Serializable()> _
    Public Enum enumTextStyle As Short
        AlphaNumeric = 0
        Alphabetic = 1
        Digit = 2
        Numeric = 3
        CurrencyDecimal = 4
        MoneyDecimal = 5
        DateTimeStyle = 6
        DateStyle = 7
        TimeStyle = 8
    End Enum

    ''' <summary>
    ''' The example uses IsSearchable for a lookup box and OpenFileDialog for a file-picking box.
    ''' </summary>
    <Serializable()> _
    Public Enum enumSearchableField As Short
        NotSearchable = 0
        IsSearchable = 1
        OpenFileDialog = 2
    End Enum

    <Serializable()> _
    Public Enum enumPadding As Short
        NoPad = 0
        PadLeft = 1
        PadRight = 2
    End Enum

    ''' <summary>
    ''' Windows culture ids, handed to New CultureInfo(Integer).
    ''' </summary>
    <Serializable()> _
    Public Enum enumCultureInfo As Integer
        English_United_States = 1033
    End Enum

End Namespace
