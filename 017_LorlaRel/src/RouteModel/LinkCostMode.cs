namespace RouteModel
{
	/// <summary>
	/// State of a node in the shortest-path search: not reached yet (the default), on the open
	/// list, or closed.
	/// </summary>
	internal enum LinkCostMode
	{
		Default,
		Open,
		Closed,
	}
}
