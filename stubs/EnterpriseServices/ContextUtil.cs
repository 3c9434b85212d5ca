// Stand-in for COM+'s System.EnterpriseServices.ContextUtil (Mono has no COM+ runtime): the page's vote on its
// transaction, SetComplete to commit and SetAbort to abort, is kept for the request's thread.
namespace System.EnterpriseServices
{
    public static class ContextUtil
    {
        [ThreadStatic] static bool abort;
        public static void SetComplete() { abort = false; }
        public static void SetAbort() { abort = true; }
    }
}
