''' <summary>
''' It holds only the items enum, read as menus.items, and a sample menu tree.
''' </summary>
Public Class menus

    ''' <summary>
    ''' Each value equals the id of the same entry in the tree below. The codes therefore run from 1
    ''' to 30 with no gaps, in the depth-first order of the tree.
    ''' </summary>
    Enum items
        ''' <summary>
        ''' stations (1) is the root. users, groups, campaigns and usersincampaigns (2 to 5) each
        ''' sit one level below the one before.
        ''' </summary>
        stations = 1
        users = 2
        groups = 3
        campaigns = 4
        usersincampaigns = 5
        ''' <summary>
        ''' listsmain (6) is the first child of usersincampaigns, and lists (7) sits under it.
        ''' </summary>
        listsmain = 6
        ''' <summary>
        ''' In the tree, id 7 carries a single list's name, not a fixed label.
        ''' </summary>
        lists = 7
        ''' <summary>
        ''' templates (8) sits under lists. import through disableprefix (9 to 16) are all children
        ''' of templates.
        ''' </summary>
        templates = 8
        import = 9
        export = 10
        search = 11
        assignrecalls = 12
        deletelist = 13
        movedata = 14
        virgin = 15
        disableprefix = 16
        ''' <summary>
        ''' blacklist through filtridisabilitazione (17 to 25) are siblings of listsmain under
        ''' usersincampaigns, not children of the list entries.
        ''' </summary>
        blacklist = 17
        security = 18
        businesshours = 19
        acl = 20
        logs = 21
        fonia = 22
        recording = 23
        callstreatments = 24
        filtridisabilitazione = 25
        ''' <summary>
        ''' stats (26) and mydata (30) hang directly under campaigns.
        ''' </summary>
        stats = 26
        ''' <summary>
        ''' realtime, historicall and lastminute (27 to 29) are the only children of stats.
        ''' </summary>
        realtime = 27
        historicall = 28
        lastminute = 29
        mydata = 30
    End Enum

    '<?xml version="1.0" encoding="UTF-8"?>
    '<menu type="item">
    '  <id>1</id>
    '  <name>Posizioni</name>
    '  <children type="array">
    '    <item type="item">
    '      <id>2</id>
    '      <name>Agenti</name>
    '      <children type="array">
    '        <item type="item">
    '          <id>3</id>
    '          <name>Gruppi agenti</name>
    '          <children type="array">
    '            <item type="item">
    '              <id>4</id>
    '              <name>Campagne</name>
    '              <children type="array">
    '                <item type="item">
    '                  <id>5</id>
    '                  <name>Agenti in campagne</name>
    '                  <children type="array">
    '                    <item type="item">
    '                      <id>6</id>
    '                      <name>Liste</name>
    '                      <children type="array">
    '                        <item type="item">
    '                          <id>7</id>
    '                          <name>Lista0000000001</name>
    '                          <children type="array">
    '                            <item type="item">
    '                              <id>8</id>
    '                              <name>Template lista</name>
    '                              <children type="array">
    '                                <item type="item">
    '                                  <id>9</id>
    '                                  <name>Importa dati lista</name>
    '                                  <children type="array" />
    '                                </item>
    '                                <item type="item">
    '                                  <id>10</id>
    '                                  <name>Esporta dati lista</name>
    '                                  <children type="array" />
    '                                </item>
    '                                <item type="item">
    '                                  <id>11</id>
    '                                  <name>Ricerca nella Lista0000000001</name>
    '                                  <children type="array" />
    '                                </item>
    '                                <item type="item">
    '                                  <id>12</id>
    '                                  <name>Assegna richiami liberi</name>
    '                                  <children type="array" />
    '                                </item>
    '                                <item type="item">
    '                                  <id>13</id>
    '                                  <name>Cancella lista</name>
    '                                  <children type="array" />
    '                                </item>
    '                                <item type="item">
    '                                  <id>14</id>
    '                                  <name>Sposta dati lista [30]</name>
    '                                  <children type="array" />
    '                                </item>
    '                                <item type="item">
    '                                  <id>15</id>
    '                                  <name>Lista vergine [-]</name>
    '                                  <children type="array" />
    '                                </item>
    '                                <item type="item">
    '                                  <id>16</id>
    '                                  <name>Disabilita prefisso comune</name>
    '                                  <children type="array" />
    '                                </item>
    '                              </children>
    '                            </item>
    '                          </children>
    '                        </item>
    '                      </children>
    '                    </item>
    '                    <item type="item">
    '                      <id>17</id>
    '                      <name>Black list</name>
    '                      <children type="array" />
    '                    </item>
    '                    <item type="item">
    '                      <id>18</id>
    '                      <name>Sicurezza</name>
    '                      <children type="array" />
    '                    </item>
    '                    <item type="item">
    '                      <id>19</id>
    '                      <name>Orari ufficio</name>
    '                      <children type="array" />
    '                    </item>
    '                    <item type="item">
    '                      <id>20</id>
    '                      <name>Liste accessi</name>
    '                      <children type="array" />
    '                    </item>
    '                    <item type="item">
    '                      <id>21</id>
    '                      <name>Log di sistema</name>
    '                      <children type="array" />
    '                    </item>
    '                    <item type="item">
    '                      <id>22</id>
    '                      <name>Parametri fonia</name>
    '                      <children type="array" />
    '                    </item>
    '                    <item type="item">
    '                      <id>23</id>
    '                      <name>Registrazione</name>
    '                      <children type="array" />
    '                    </item>
    '                    <item type="item">
    '                      <id>24</id>
    '                      <name>Risposte chiamata</name>
    '                      <children type="array" />
    '                    </item>
    '                    <item type="item">
    '                      <id>25</id>
    '                      <name>Filtri disabilitazione [24]</name>
    '                      <children type="array" />
    '                    </item>
    '                  </children>
    '                </item>
    '                <item type="item">
    '                  <id>26</id>
    '                  <name>Statistiche</name>
    '                  <children type="array">
    '                    <item type="item">
    '                      <id>27</id>
    '                      <name>Tempo reale</name>
    '                      <children type="array" />
    '                    </item>
    '                    <item type="item">
    '                      <id>28</id>
    '                      <name>Storico</name>
    '                      <children type="array" />
    '                    </item>
    '                    <item type="item">
    '                      <id>29</id>
    '                      <name>FasceOrarie (AKA: last minute)</name>
    '                      <children type="array" />
    '                    </item>
    '                  </children>
    '                </item>
    '                <item type="item">
    '                  <id>30</id>
    '                  <name>I miei dati</name>
    '                  <children type="array" />
    '                </item>
    '              </children>
    '            </item>
    '          </children>
    '        </item>
    '      </children>
    '    </item>
    '  </children>
    '</menu>
End Class
