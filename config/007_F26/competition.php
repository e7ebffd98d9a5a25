<?xml version="1.0" encoding="utf-8"?>
<!-- F26 feed (football results) of Elvitra competition 7101, made for the run: python3 -m http.server serves this
     folder, and the OMO URL_COMPETICION setting (CFG_MYSQL_CONNECTION.Xml) asks it for competition.php?... -->
<feed>
  <content.item>
    <content.body>
      <results comp-id="7101">
        <result game-id="7201" period="Second Half" match-status="LIVE">
          <home-team>
            <scorers>
              <scorer goal-timestamp="20240101T201200" period="SecondHalf" time="52" goal-type="GOAL">
                <player-name>Ruiz</player-name>
                <player-code>7401</player-code>
              </scorer>
            </scorers>
            <team-id>7301</team-id>
            <team-name>Leones</team-name>
            <score>1</score>
            <pen_score></pen_score>
          </home-team>
          <away-team>
            <bookings>
              <red-card goal-timestamp="20240101T193000" period="FirstHalf" time="30" type="Red">
                <player-name>Gómez</player-name>
                <player-code>7402</player-code>
              </red-card>
            </bookings>
            <team-id>7302</team-id>
            <team-name>Osos</team-name>
            <score>0</score>
            <pen_score></pen_score>
          </away-team>
        </result>
        <result game-id="7202" period="Full Time" match-status="FULL">
          <home-team>
            <scorers>
              <scorer goal-timestamp="20240101T191000" period="FirstHalf" time="10" goal-type="PENG">
                <player-name>Pardo</player-name>
                <player-code>7403</player-code>
              </scorer>
            </scorers>
            <team-id>7303</team-id>
            <team-name>Lobos</team-name>
            <score>1</score>
            <pen_score></pen_score>
          </home-team>
          <away-team>
            <scorers>
              <scorer goal-timestamp="20240101T203000" period="SecondHalf" time="75" goal-type="GOAL">
                <player-name>Luna</player-name>
                <player-code>7404</player-code>
              </scorer>
            </scorers>
            <team-id>7304</team-id>
            <team-name>Linces</team-name>
            <score>1</score>
            <pen_score></pen_score>
          </away-team>
        </result>
      </results>
    </content.body>
  </content.item>
</feed>
