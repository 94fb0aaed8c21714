' The add-in keeps its state in modules and the forms need the one UI thread: tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
