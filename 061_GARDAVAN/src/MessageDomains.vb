''' <summary>
''' The message domains (GGlobal.EGCMQDomain) under the names the model manager and the card window
''' use for them: the report's texts and the card window's texts.
''' </summary>
Friend Enum EMessageclass
  EMClasMessEnum = GGlobal.EGCMQDomain.EGCMQReportManagementModel
End Enum
Friend Enum MessageTable
  MGCMQ = GGlobal.EGCMQDomain.FrmCard
End Enum
