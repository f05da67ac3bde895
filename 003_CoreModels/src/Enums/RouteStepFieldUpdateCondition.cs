/*
 * When a step's field update applies; OnStepCompleted is 0, so it is the default.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum RouteStepFieldUpdateCondition
    {
        OnStepCompleted = 0,
        OnStepEntered = 1,
    }
}
