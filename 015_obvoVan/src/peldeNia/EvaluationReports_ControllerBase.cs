namespace peldeNia
{
    /// <summary>
    /// Controller base of the reports screen, which lists the layer models of an evaluation
    /// project like the evaluation screens do.
    /// </summary>
    public abstract class EvaluationReports_ControllerBase : EvaluationWithLayerset_ControllerBase
    {
    }
}
