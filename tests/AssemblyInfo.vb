' The program's windows, its database stand-in and the stand-in Windows folder are shared, so the
' tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
