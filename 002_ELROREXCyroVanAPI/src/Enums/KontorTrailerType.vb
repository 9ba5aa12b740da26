Namespace Enums

    Public Enum KontorTrailerType
        NotSet = -1 'Default State

        StandardTrailer = 0 '5 Ladungen (normal)
        DoubleTrailer '10 Ladungen on One Job (LKW mit Anhänger)
        BDoubleTrailer '4 Ladungen on One Job (Sattelschlepper mit Anhänger)
        TripleTrailer '15 Ladungen on One Job (LKW mit zwei Anhänger)
        ShortTrailer '3 Ladungen (Sattelkipper vorne, normale Sattelauflieger hinten)
    End Enum

End Namespace
