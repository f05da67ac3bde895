/*
 * Carries a single settable string and has no other state or behavior.
 */
namespace DiagramDesigner
{
    public class RouteStepShim
    {
        public string MyString { get; set; }
    }
}
