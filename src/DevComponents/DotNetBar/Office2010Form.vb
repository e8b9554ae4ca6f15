' Declares two public classes in this namespace; neither declares any members.
Namespace DevComponents.DotNetBar
  Public Class Office2007Form
  End Class


  Public Class Office2010Form
  End Class

End Namespace
