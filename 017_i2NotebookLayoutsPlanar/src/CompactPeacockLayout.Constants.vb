' Constants shared across the partial class: help file and context identifiers, the defaults the
' constructor copies into the layout settings, the component name used in error reports, and the
' key names under which settings are serialized.
Partial Public Class CompactPeacockLayout

  Private Const HelpWTH As String = "anbcs.hlp"
  Private Const ButtonHelpId As Short = 7010
  Private Const HelpContextId As Integer = 200004

  Private Const m_defaultSeparation As Double = 1
  Private Const mdefAnimate As Boolean = True
  Private Const mdefConstraintOption As PublicEnums.CompactPeacockConstraintOptions = PublicEnums.CompactPeacockConstraintOptions.NoConstraints

  Private Const strCOMPONENT_NAME As String = "CompactPeacockLayout"

  Const Prop_TargetSeparation As String = "TargetSeparation"
  Const Prop_AnimationFlag As String = "AnimationFlag"
  Const Prop_ConstraintOption As String = "ConstraintOption"
  Const Prop_ConstraintAttribute As String = "ConstraintAttribute"
End Class
