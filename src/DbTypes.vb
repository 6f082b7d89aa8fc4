' Lists SQL column types as an enum whose Description attributes hold the exact SQL text;
' CIBEHelper's enum overloads use it, e.g. VARCHAR_50 becomes VARCHAR(50).
Imports System.ComponentModel

Friend Class DbTypes
    Public Enum DataType
        <Description("INT")>
        [INT] = 0
        <Description("FLOAT")>
        [FLOAT] = 1
        <Description("BIT")>
        [BIT] = 2
        <Description("IMAGE")>
        [IMAGE] = 3
        <Description("TEXT")>
        [TEXT] = 4
        <Description("VARCHAR(MAX)")>
        VARCHAR_MAX = 5
        <Description("VARCHAR(10)")>
        VARCHAR_10 = 6
        <Description("VARCHAR(50)")>
        VARCHAR_50 = 7
        <Description("VARCHAR(255)")>
        VARCHAR_255 = 8
        <Description("VARCHAR(8000)")>
        VARCHAR_8000 = 9
        <Description("DATETIME")>
        [DATETIME] = 10
    End Enum
End Class
