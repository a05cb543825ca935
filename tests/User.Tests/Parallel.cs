using Xunit;

// The forms share static state (Login.ip, ApplicationData, Main's grids) and one message loop: tests run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
