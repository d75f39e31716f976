namespace sydevik.memoryLib {
  /// <summary>
  /// The game takes players in turn through this interface, so each player kind must implement both
  /// members.
  /// </summary>
  public interface IMemoryPlayer {
    void yourTurn();
    bool isHuman();
  }
}
