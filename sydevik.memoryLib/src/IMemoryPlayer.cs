namespace sydevik.memoryLib {
  /// <summary>
  /// The game takes players in turn through this interface, so each player kind must implement all its
  /// members.
  /// </summary>
  public interface IMemoryPlayer {
    string name{get;}
    void yourTurn();
    bool isHuman();
  }
}
