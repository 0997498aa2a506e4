' The program's context (SystemContext) and its database connection are process-wide, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
