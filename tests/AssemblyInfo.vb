' The tests share CalbeRo's program-wide state (Modules), so they run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
