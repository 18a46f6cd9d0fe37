' The program keeps its state in modules and its forms share one WinForms thread under Mono:
' the test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
