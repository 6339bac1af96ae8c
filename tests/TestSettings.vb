' The program keeps its model in shared globals (PipeObj, JctObj, ComponentData ...): tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
