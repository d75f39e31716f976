/*
 * Implements IMemoryPlayer for a human, keeping the constructor's name, returning true from
 * isHuman, and doing nothing in yourTurn.
 */
namespace sydevik.memoryLib
{
  public class HumanPlayer :IMemoryPlayer {
    protected string m_name;
    public string name{
      get{
        return m_name;
      }
    }

    public HumanPlayer ( string name ){
      m_name = name;
    }

    public void yourTurn (){
      return;
    }

    public bool isHuman(){
      return true;
    }
  };
};

/* END OF FILE HumanPlayer.cs  */
