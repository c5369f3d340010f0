' The tests share the program's globals (licence, settings, folders), so they run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
