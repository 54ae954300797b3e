namespace Processing
{
	/// <summary>
	/// サーバーが機能に対応しているかの判定結果です。
	/// </summary>
	internal enum ProcessingStage
	{
		// IMAP (CapabilityCommand.CheckStartTlsAvailability); Imap.cs compares Available with 0.
		Available = 0,
		Unavailable,
		NotApplicable,
		// POP3 (CapabilityCommand.CheckCapability)
		Support,
		NotSupport,
		NotCheck,
	}
}
