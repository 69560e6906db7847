namespace EngineeringModule.Traffic
{
    /// <summary>
    /// An evaluation point of a Vehicle held in memory.
    /// </summary>
    public class EvaluationPoint : IAmAnEvaluationPoint
    {
        public double x { get; set; }
        public double y { get; set; }
    }
}
