''' <summary>
''' Kinds of test data with FriendlyName display labels; None is explicitly zero and the rest follow
''' in order.
''' </summary>
Public Enum TestDataType
    <FriendlyName("None")>
    None = 0

    <FriendlyName("Characterization")>
    Characterization

    <FriendlyName("Pole 1 Characterization")>
    Pole1Characterization

    <FriendlyName("Pole 2 Characterization")>
    Pole2Characterization

    <FriendlyName("Network Analyzer Trace")>
    NetworkAnalyzerTrace
End Enum
