Imports Xunit

' The program keeps its state in shared fields and settings (one running program), so test classes run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
