''' <summary>
''' Lets wizard steps and their controls share, rebind and update one edit report.
''' </summary>
Public Interface I_SingleLangConsumer
    Property Report() As SingleLangEditReport
    Sub RebindReport()
    Function UpdateReport(ByVal onPrev As Boolean) As Boolean
End Interface
