using System;

namespace sydevik.memoryLib {
  /**
     Contains the data for a numberdCard
     for now accepts only integer types
  */
  [Serializable()]
  public class cardDataNumber : cardData {

    /// <summary>
    /// Stored as double although the constructor takes only int, so value() always returns a whole
    /// number.
    /// </summary>
    protected double m_num;

    /**
       Create cardData with the given id containing the given number
       \param id - id of the created cardData
       \param num - number the created cardData should contain
    */
    public cardDataNumber(int id,int num) :base(id) { m_num=num;}

    /// <summary>
    /// The base class leaves the card type abstract, so each card kind must report it here.
    /// </summary>
    public override cardData.e_cardType cardType{ get {return cardData.e_cardType.numberCard;} }


    /**
       \return the data saved in cardData
    */
    public double value(){return m_num;}
  };
}
