' The tests share one window, one database and one settings store: they run one after another.
<CollectionDefinition("Magister", DisableParallelization:=True)>
Public Class MagisterCollection
End Class
