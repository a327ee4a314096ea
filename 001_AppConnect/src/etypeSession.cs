/// <summary>
/// Defines two session codes, Interactive (0, the default) and Batch (1).
/// </summary>
public enum etypeSession
{
	Interactive,
	Batch
}
