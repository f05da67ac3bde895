' Raises one event before terms load, carrying a Type list, and one after, carrying the Term list.
Namespace Conditions
Public Interface ITermsLoadedEvents
    Event FBEvent_Before_TermsLoaded(ByVal sender As Object, ByVal Types As List(Of Type))
    Event FBEvent_After_TermsLoaded(ByVal sender As Object, ByVal Terms As List(Of Term))
End Interface
End Namespace
