' The forms share one set of globals (Module1), so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
