' Mono's Windows Forms crashes when windows are made on several threads at once, so the test
' classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
