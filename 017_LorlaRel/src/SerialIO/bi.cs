namespace SerialIO
{
  /// <summary>
  /// Event types of the serial port thread.
  /// </summary>
  internal sealed class bi
  {
    /// <summary>
    /// Raised by the port thread when bytes have arrived; Count is the number waiting in the input
    /// queue.
    /// </summary>
    public delegate void DataReceivedEventHandler(object Sender, int Count);
  }
}
