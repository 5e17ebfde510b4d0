' The tests share the forms' one i68FifaManager, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
