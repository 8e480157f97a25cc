' The tests share one database and one running server: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
