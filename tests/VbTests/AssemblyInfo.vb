' Windows, the SQL stand-in and the program folder are shared: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
