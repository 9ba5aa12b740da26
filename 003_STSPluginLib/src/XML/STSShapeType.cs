namespace STSPluginLib.XML
{
    /// <summary>
    /// Numbers are the server's type codes; values outside this list fail deserialization.
    /// </summary>
    public enum STSShapeType
    {
        Signal = 2,
        WeicheUnten = 3,
        WeicheOben = 4,
        Bahnsteig = 5,
        Einfahrt = 6,
        Ausfahrt = 7,
        Haltepunkt = 12,
    }
}
