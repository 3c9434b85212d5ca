// Stand-in for ClickOnce's System.Deployment.Application.ApplicationDeployment, which Mono's System.Deployment lacks.
// Nothing here is deployed by ClickOnce, so, as on Windows for such a program, CurrentDeployment throws.
using System;

namespace System.Deployment.Application
{
    public class InvalidDeploymentException : SystemException { public InvalidDeploymentException(string message) : base(message) { } }
    public class ApplicationDeployment
    {
        private ApplicationDeployment() { }
        public static ApplicationDeployment CurrentDeployment => throw new InvalidDeploymentException("Application identity is not set.");
        public Uri UpdateLocation => null;
    }
}
