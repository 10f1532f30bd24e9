' The tests share one deployed site, its state files and one database server: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
