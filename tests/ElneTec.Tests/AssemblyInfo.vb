' The windows share the settings and the databases: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
