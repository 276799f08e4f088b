' The tests share the programs' forms, Xvfb and the tools they start, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
