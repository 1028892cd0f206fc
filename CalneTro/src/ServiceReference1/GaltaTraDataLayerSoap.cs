namespace CalneTro.ServiceReference1 {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="ServiceReference1.GaltaTraDataLayerSoap")]
    public interface GaltaTraDataLayerSoap {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetMessengerVersion", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat]
        string GetMessengerVersion();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetMobileCodes", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat]
        string[] GetMobileCodes();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/LoadService", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat]
        string LoadService();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/GetSignIn", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat]
        System.Data.DataSet GetSignIn(string authenticatingWord, string cell, string password);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/RemoveContact", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat]
        string RemoveContact(string authenticatingWord, string cell, string password, string opt, string userID, string groupID, string contactID);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/AddContact", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat]
        string AddContact(string authenticatingWord, string cell, string password, string userID, string groupID, string contactName, string contactMobile);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/UpdateContact", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat]
        string UpdateContact(string authenticatingWord, string cell, string password, string contactID, string userID, string groupID, string contactName, string contactMobile);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/receiveSMS", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat]
        System.Data.DataSet receiveSMS(string authenticatingWord, string cell, string password, string opt, string userID, string to, string from, string openNumberList, string dailyQuota);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/SendMySMS", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormat]
        System.Data.DataSet SendMySMS(string authenticatingWord, string cell, string password, string userID, string from, string to, string msg, string dailyquota);
    }
}
