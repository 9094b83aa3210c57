Namespace TELTATRA.Business
    Partial Public Class BLAssociatedEntities
        ''' The entity's type; 0 where there is no such entity.
        Function GetEntityType(entityId As Long) As Long
            Return Convert.ToInt64(DataHelper.Scalar("SELECT entityTypeId FROM Entity WHERE entityId = ?", entityId))
        End Function
    End Class
End Namespace
