Namespace BarSvc

End Namespace
