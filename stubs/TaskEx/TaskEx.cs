// Stand-in for TaskEx of Microsoft.Bcl.Async, which no NuGet registry here serves.
// Only the members that IxdeDex and SolneBex call, each forwarding to Task.
namespace System.Threading.Tasks
{
    public static class TaskEx
    {
        public static Task Delay(int millisecondsDelay) => Task.Delay(millisecondsDelay);
        public static Task Delay(TimeSpan delay) => Task.Delay(delay);
        public static Task<T> FromResult<T>(T result) => Task.FromResult(result);
        public static Task Run(Action action) => Task.Run(action);
        public static Task<T> Run<T>(Func<T> function) => Task.Run(function);
        public static Task Run(Func<Task> function) => Task.Run(function);
        public static Task<T> Run<T>(Func<Task<T>> function) => Task.Run(function);
    }
}
