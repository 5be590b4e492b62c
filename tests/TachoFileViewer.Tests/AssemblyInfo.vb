' The tests make Windows Forms windows, which Mono can't run on several threads at once: tests that
' run in parallel crash the test host now and then. So they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
