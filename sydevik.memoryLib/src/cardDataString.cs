using System;

namespace sydevik.memoryLib {
  /**
     Contains the data for a string card, the string is not validated
  */
  [Serializable()]
  public class cardDataString : cardData {

    /// <summary>
    /// The string is kept as given; null and empty strings are accepted unchanged.
    /// </summary>
    protected string m_str;

    /**
       Create cardData with the given id containing the given string
       \param id - id of the created cardData
       \param str - string the created cardData should contain
    */
    public cardDataString(int id,string str) :base(id) { m_str=str;}
    /// <summary>
    /// Callers can read cardType to decide whether to call str() without trying a cast first.
    /// </summary>
    public override cardData.e_cardType cardType{ get {return cardData.e_cardType.stringCard;} }

    /**
       \return the string saved in the cardData
    */
    public string str(){return m_str;}
  };
}
