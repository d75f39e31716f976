using System;

namespace sydevik.memoryLib {
  [Serializable()]
  public abstract class cardData  {
    protected int m_id;
    public enum e_cardType {numberCard , stringCard ,  imgCard }
    /**
       \return the type
     */
    public abstract e_cardType cardType{get;}
    /**
       Create cardData with the given id
       \param id - id of the created cardData
     */
    public cardData(int id) {  m_id=id;}

    public int ID{
      get {return m_id;}
      // Changing the id changes which cards this one is equal to.
      set {m_id=value;}
    }

    /**
       For overriding purposes to compare IDs
       \param obj - second cardData
       \return if both cards have the same id
     */
    public override bool Equals(object obj) {
      // Only ids are compared, so cards of different types with equal ids match; a non-cardData
      // argument throws InvalidCastException and null throws NullReferenceException.
      return ( m_id== ((cardData)obj).m_id);
    }
  }
}
