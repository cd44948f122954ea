' The tests share one running host application (AppRef forwards to it), so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
