using System;
using System.Collections;

namespace sydevik.memoryLib {
  /**
     A card deck, the content of a .mem file: its name, its description
     and its cards (cardData items)
  */
  [Serializable()]
  public class cardDataCollection {
    protected string m_name;
    protected string m_description;
    protected ArrayList m_items;

    public string name{
      get {return m_name;}
      set {m_name=value;}
    }

    public string description{
      get {return m_description;}
      set {m_description=value;}
    }

    public ArrayList items{
      get {return m_items;}
      set {m_items=value;}
    }
  };
}
