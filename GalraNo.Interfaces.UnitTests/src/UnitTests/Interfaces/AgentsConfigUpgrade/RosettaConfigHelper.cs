/*
 * Builds in-memory Rosetta configuration documents for the agents-config upgrade tests, each with
 * a configuration root holding a rosettaSection marked version 5.8 and minorVersion 0.3. The three
 * factory methods differ only in whether the agents element holds agents and whether the
 * alertConfig block is present, so tests can mix them to see how code copes with no agents or no
 * alerts. Every call parses its string afresh and returns a new XDocument, so a test can change
 * the result without affecting any other test.
 */
using System.IO;
using System.Xml.Linq;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade
{
    /// <summary>
    /// Holds only static factory methods and no instance state, so nothing needs creating or
    /// resetting between tests.
    /// </summary>
    public class RosettaConfigHelper
    {
        /// <summary>
        /// Returns the full variant, with three agent elements and eight alerts. The agents share
        /// every attribute except name, so tests can tell them apart only by name, in the order
        /// JBDocFileImport, JBDocFileImport2, JBDocFileImport3. Each alert has id, name, alertType,
        /// fireRate and an emails list with one address. Alerts of some types carry extra children:
        /// idleTimeLimit on the AgentIdleAlert, a Threshold block with thresholdType error and
        /// thresholdValue 5 on the ThresholdAlert, and TimeToSend on the StatusAlert.
        /// </summary>
        public static XDocument CreateConfigSkeletonWithAgentsAndAlerts()
        {
            // The verbatim literal begins with the XML declaration right after its opening quote,
            // because the parser rejects a declaration that is not at the very start of the input;
            // indenting that first line would make Load throw. Line breaks inside an agent start
            // tag are legal whitespace between attributes. Element names are case sensitive in
            // LINQ to XML lookups, so Threshold and TimeToSend must be looked up with their
            // capitals, while the other alert children start in lower case. fireRate is 4 on the
            // ServiceStartedAlert and the ServiceStoppedAlert and 0 on the other six alerts.
            return XDocument.Load(new StringReader(
                            @"<?xml version=""1.0"" encoding=""utf-8""?>
                <configuration>
                  <rosettaSection version=""5.8"" minorVersion=""0.3"">    
                    <agents>
                      <agent name=""JBDocFileImport"" agentType=""Document File Import Agent"" class=""DotNetImportAgent"" 
                assembly=""ItemPool.dll"" local=""false"">
                      </agent>
                      <agent name=""JBDocFileImport2"" agentType=""Document File Import Agent"" class=""DotNetImportAgent"" 
                assembly=""ItemPool.dll"" local=""false"">        
                      </agent>
                      <agent name=""JBDocFileImport3"" agentType=""Document File Import Agent"" class=""DotNetImportAgent"" 
                assembly=""ItemPool.dll"" local=""false"">       
                      </agent>
                    </agents>
                    <alertConfig>
                      <alertList>
                        <alert>
                          <id>9681d335-ecd8-4b49-aa8b-3cd5af3024d8</id>
                          <name>MyAgentIdle</name>
                          <alertType>AgentIdleAlert</alertType>
                          <fireRate>0</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                          <idleTimeLimit>1</idleTimeLimit>
                        </alert>
                        <alert>
                          <id>009da20c-e8f7-41dd-a517-1e77aaad74c1</id>
                          <name>NewAgentStart</name>
                          <alertType>AgentStartedAlert</alertType>
                          <fireRate>0</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                        </alert>
                        <alert>
                          <id>70516638-70e5-43fa-ad40-84311a4195bd</id>
                          <name>NewAgentStop</name>
                          <alertType>AgentStoppedAlert</alertType>
                          <fireRate>0</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                        </alert>
                        <alert>
                          <id>54f033da-5e7a-4010-b6fa-9daad1fc5ac7</id>
                          <name>NewThreshold</name>
                          <alertType>ThresholdAlert</alertType>
                          <fireRate>0</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                          <Threshold>
                            <thresholdType>error</thresholdType>
                            <thresholdValue>5</thresholdValue>
                          </Threshold>
                        </alert>
                        <alert>
                          <id>ead4d368-5874-4b7d-8b00-b9931b9b86f4</id>
                          <name>NewDailyStatus</name>
                          <alertType>StatusAlert</alertType>
                          <fireRate>0</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                          <TimeToSend>6/3/2009 12:00:00 AM</TimeToSend>
                        </alert>
                        <alert>
                          <id>25730f2a-bf66-462e-8403-e78e6bf68f36</id>
                          <name>NewServiceStart</name>
                          <alertType>ServiceStartedAlert</alertType>
                          <fireRate>4</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                        </alert>
                        <alert>
                          <id>f1a1cf1d-d173-477d-bf76-09efcd46a101</id>
                          <name>Userstoop</name>
                          <alertType>ServiceStoppedByUserAlert</alertType>
                          <fireRate>0</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                        </alert>
                        <alert>
                          <id>d8e7bb31-a0d0-408b-8cdf-331fc1308fb0</id>
                          <name>NewServiceStop</name>
                          <alertType>ServiceStoppedAlert</alertType>
                          <fireRate>4</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                        </alert>
                      </alertList>
                    </alertConfig>
                  </rosettaSection>
                </configuration>"));
        }

        /// <summary>
        /// Returns the variant whose agents element is present but has no agent children, with the
        /// same eight alerts as the full variant. Code run against it must find the agents element
        /// and then iterate over nothing, which differs from the case where the element is absent.
        /// </summary>
        public static XDocument CreateConfigSkeletonWithAlertsAndNoAgents()
        {
            // There is only whitespace between the agents tags. Load's default options drop such
            // whitespace, so agents ends up with no child nodes, and Elements on it yields an
            // empty sequence. The alertList block matches the one in
            // CreateConfigSkeletonWithAgentsAndAlerts alert for alert, so a change to the alerts
            // in one method needs the same change in the other to keep the variants comparable.
            return XDocument.Load(new StringReader(
                            @"<?xml version=""1.0"" encoding=""utf-8""?>
                <configuration>
                  <rosettaSection version=""5.8"" minorVersion=""0.3"">    
                    <agents>                      
                    </agents>
                    <alertConfig>
                      <alertList>
                        <alert>
                          <id>9681d335-ecd8-4b49-aa8b-3cd5af3024d8</id>
                          <name>MyAgentIdle</name>
                          <alertType>AgentIdleAlert</alertType>
                          <fireRate>0</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                          <idleTimeLimit>1</idleTimeLimit>
                        </alert>
                        <alert>
                          <id>009da20c-e8f7-41dd-a517-1e77aaad74c1</id>
                          <name>NewAgentStart</name>
                          <alertType>AgentStartedAlert</alertType>
                          <fireRate>0</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                        </alert>
                        <alert>
                          <id>70516638-70e5-43fa-ad40-84311a4195bd</id>
                          <name>NewAgentStop</name>
                          <alertType>AgentStoppedAlert</alertType>
                          <fireRate>0</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                        </alert>
                        <alert>
                          <id>54f033da-5e7a-4010-b6fa-9daad1fc5ac7</id>
                          <name>NewThreshold</name>
                          <alertType>ThresholdAlert</alertType>
                          <fireRate>0</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                          <Threshold>
                            <thresholdType>error</thresholdType>
                            <thresholdValue>5</thresholdValue>
                          </Threshold>
                        </alert>
                        <alert>
                          <id>ead4d368-5874-4b7d-8b00-b9931b9b86f4</id>
                          <name>NewDailyStatus</name>
                          <alertType>StatusAlert</alertType>
                          <fireRate>0</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                          <TimeToSend>6/3/2009 12:00:00 AM</TimeToSend>
                        </alert>
                        <alert>
                          <id>25730f2a-bf66-462e-8403-e78e6bf68f36</id>
                          <name>NewServiceStart</name>
                          <alertType>ServiceStartedAlert</alertType>
                          <fireRate>4</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                        </alert>
                        <alert>
                          <id>f1a1cf1d-d173-477d-bf76-09efcd46a101</id>
                          <name>Userstoop</name>
                          <alertType>ServiceStoppedByUserAlert</alertType>
                          <fireRate>0</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                        </alert>
                        <alert>
                          <id>d8e7bb31-a0d0-408b-8cdf-331fc1308fb0</id>
                          <name>NewServiceStop</name>
                          <alertType>ServiceStoppedAlert</alertType>
                          <fireRate>4</fireRate>
                          <emails>
                            <email>alert.recipient@mail.example</email>
                          </emails>
                        </alert>
                      </alertList>
                    </alertConfig>
                  </rosettaSection>
                </configuration>"));
        }

        /// <summary>
        /// Returns the variant with the three agents but no alertConfig element at all, so a search
        /// for alertConfig under rosettaSection finds nothing, and a chained Element call returns
        /// null.
        /// </summary>
        public static XDocument CreateConfigSkeletonWithAgentsAndNoAlerts()
        {
            // The agents block matches the full variant attribute for attribute, and
            // rosettaSection closes right after it, so agents is the section's only child element.
            return XDocument.Load(new StringReader(
                            @"<?xml version=""1.0"" encoding=""utf-8""?>
                <configuration>
                  <rosettaSection version=""5.8"" minorVersion=""0.3"">    
                    <agents>
                      <agent name=""JBDocFileImport"" agentType=""Document File Import Agent"" class=""DotNetImportAgent"" 
                assembly=""ItemPool.dll"" local=""false"">
                      </agent>
                      <agent name=""JBDocFileImport2"" agentType=""Document File Import Agent"" class=""DotNetImportAgent"" 
                assembly=""ItemPool.dll"" local=""false"">        
                      </agent>
                      <agent name=""JBDocFileImport3"" agentType=""Document File Import Agent"" class=""DotNetImportAgent"" 
                assembly=""ItemPool.dll"" local=""false"">       
                      </agent>
                    </agents>                    
                  </rosettaSection>
                </configuration>"));
        }
    }
}
