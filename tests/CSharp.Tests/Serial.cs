using Xunit;

// The tests run one at a time: Mono's Windows Forms (dialogs, editors' drop-downs) can stall when
// controls are made on several test threads at once.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
